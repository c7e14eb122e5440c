' Generates the annual income receipts from the per-year DIRF value table, for employees or for
' external entities, in one of three modes: a printed report, a delimited text file for laser
' printing, or stored WEB receipts. The button handler checks the inputs and base tables, then
' builds one large selection query into locSqlCadastro and opens several lookup recordsets that
' stay open through the loop. It then walks the selection one person at a time, fills per-person
' state such as locMatriculaSeq, and calls Impressao to emit that person's receipt. All of this is
' shared through class-level loc*, snp* and glb* fields. The run ends at the
' trg_Classifica_Registro label, which saves the chosen text and laser settings, shows the final
' message, closes the recordsets and drops the work tables.
#Region "Option/Imports"

Option Explicit On
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

#End Region

Partial Public Class clrComprovante
    Inherits SUControlador

#Region "Métodos Controlador"

    ''' <summary>
    ''' Entry point for the print/generate action. The mode comes from locGeraLaser and locGeraWEB:
    ''' both False gives the printed report, locGeraLaser gives the text file opened as file #1, and
    ''' locGeraWEB gives the WEB receipts. A failed check either returns at once with no cleanup, or
    ''' jumps to trg_Classifica_Registro, which still saves settings, shows the completion message
    ''' and closes recordsets.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' SqlTabelaEstatistica names the temporary table filled by GeraMovimentoIndicador.
        ' SqlDropTabela is reused for every ad-hoc DDL/DML statement below, not only drops.
        Dim SqlTabelaEstatistica As String = ""
        Dim SqlDropTabela As String = ""
        ' Resets run-level counters, beneficiary text and the beneficiary field list so a second
        ' click does not inherit state from the previous run. ReDim to 0 leaves slot 0 unused;
        ' entries are appended from index 1.
        LocContador1 = 0
        locVia = 0
        locdsTopico47 = ""
        locdsTopico61 = ""
        locdsbeneficiario = ""
        locControlebeneficiario = 0
        ReDim locCamposBeneficiario(0)

        ' LocRelAberto is 0 while no printed report is open and is set to -1 once
        ' supInicializaRelatorio succeeds; the loop and the finishing code test for -1.
        LocRelAberto = 0

        ' Read once per run from the Empresa row of the current company (glbCdEmpresa), column
        ' tpRegimeIR.
        locTipoRegime = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "tpRegimeIR", "")
        ' Choosing optProcessoi0 forces both mode flags off, so the run produces the printed
        ' report; otherwise the flags keep the values they already hold.
        If optProcessoi0.Value = True Then
            locGeraLaser = False
            locGeraWEB = False
        End If

        ' The per-year table name is built by appending the typed year, e.g. base year 2015 checks
        ' "DIRFValor2015". If AuditaBaseDados reports it absent, the run stops before any output
        ' is opened.
        If Not AuditaBaseDados("GP", "DIRFValor" & mskAnoBase.Text, "", "", 0) Then
            supSMsgBox("Para a geração de comprovante do ano base " & mskAnoBase.Text & ", é necessário gerar a atualização de valores da DIRF.", vbExclamation)
            Exit Sub
        End If

        'REDIM MATRICULA SEQ
        ReDim locMatriculaSeq(0)

        ' The base year must be filled and the emission date must not be empty; either failure
        ' returns directly without reaching the cleanup label.
        If Not supCampoPreenchido(mskAnoBase) Then
            Exit Sub
        End If

        If mskDtEmissao.Text = "" Then
            supVoltaCampo(mskDtEmissao)
            Exit Sub
        End If

        ' locAnoBase is not assigned in this method, so it must already match mskAnoBase. Later
        ' queries mix locAnoBase with Val(mskAnoBase.Text) for the same year. Years before 2003
        ' only go ahead after explicit confirmation.
        If locAnoBase < 2003 Then
            If supFMsgBox("O último Ano Base liberado pelo Governo é 2003. Confirma Processamento deste Ano Base?", vbQuestion + vbYesNo, 0) <> vbYes Then
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If
        End If

        ' An empty number of copies defaults to one; the laser mode later forces it to 1 anyway.
        If msknrVias.Text = "" Then msknrVias.Text = "1"

        'BUSCA RESPONSAVEL DA DIRF
        glbSQL = "SELECT * FROM Responsavel WHERE cdProcesso = 1"
        ' Only the responsible registered for cdProcesso = 1 is used; when several rows exist, the
        ' first returned supplies locResponsavel.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpResponsavel) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpResponsavel.EOF Then
            supSMsgBox("Falta cadastrar o responsável da DIRF.", vbExclamation + vbOKOnly)
            snpResponsavel.Close()
            supVoltaCampo(mskDtEmissao)
            Exit Sub
        Else
            locResponsavel.Value = CStr(snpResponsavel("nmResponsavel").Value)
            snpResponsavel.Close()
        End If

        'VERIFICA SE ESTAO O TOPICO/SUBTOPICO CADASTRADOS PARA O ANO BASE
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Val turns the masked text into a number, e.g. "2015" gives 2015, so the query compares
        ' dtAnoBase numerically.
        glbSQL = "SELECT * FROM DirfTopico where dtAnoBase = " & CStr(Val(mskAnoBase.Text))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTopico) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Without topics for the year there is nothing to map values to. The jump to the cleanup
        ' label still saves settings and closes recordsets, and On Error Resume Next there
        ' tolerates the ones never opened.
        If snpTopico.EOF Then
            supSMsgBox("Tópicos e subtópicos não cadastrados para o ano base em Parametrização de Verbas da DIRF/Comprovante.", vbExclamation + vbOKOnly)
            snpTopico.Close()
            GoTo trg_Classifica_Registro
        Else
            snpTopico.Close()
        End If

        ' In laser mode with the first classification active (campo2 > 0), campo3 must hold
        ' "code-description". The code is the text before the first hyphen, e.g. "12-Gerente"
        ' gives "12", and it is checked against indicadorfuncional. An empty description means the
        ' code is unknown, so focus returns to grid row 1.
        If locGeraLaser Then
            If Val(locClassificacao(1).campo2) > 0 Then
                glbItemSelect = ""
                glbSQL = ""
                If Trim(locClassificacao(1).campo3) <> "" Then
                    glbItemSelect = Mid(locClassificacao(1).campo3, 1, InStr(locClassificacao(1).campo3, "-") - 1)
                    glbSQL = BuscaDescricao("indicadorfuncional", CStr(Val(CStr(glbItemSelect))), "cdIndicador", "dsIndicador", "")
                End If
                If Trim(glbSQL) = "" Then
                    supSMsgBox("Informe o código do Indicador Funcional para classificação.", vbInformation)
                    trgDatas.RowIndex = 1
                    supVoltaCampo(trgDatas)
                    GoTo trg_Classifica_Registro
                End If
            End If
        End If

        ' Called before the header level and the output are set up, so the blank-line calculation
        ' is available to the per-person printing.
        calculoLinhasBranco()

        ' Organogram 0 means none chosen, so the main one is used. The header level is the larger
        ' of the totalization and page-break levels, e.g. 2 and 3 give 3.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        ' A laser run with no header level falls back to the deepest level (highest cdNivel, first
        ' row of the DESC query). It also writes that level back into nrNivelTotalizacao for the
        ' code that reads the selection later.
        If locGeraLaser = True Then
            If locNivelCabecalho = 0 Then
                glbSQL = " SELECT cdNivel "
                glbSQL = glbSQL & " FROM Nivel where cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & " order by cdNivel DESC "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo trg_Classifica_Registro
                If Not glbSnapShot.EOF Then
                    locNivelCabecalho = CShort(glbSnapShot("cdNivel").Value)
                    dadosSelecaoFuncionario.nrNivelTotalizacao = CShort(glbSnapShot("cdNivel").Value)
                End If
            End If
        End If

        ' LocTamanhoMascara is the length of the lotação code cut at the header level. If
        ' Monta_Lotacao returns "01.02", the length is 5 and the queries group by
        ' left(Lotacao.cdLotacao, 5). Level 0 keeps it at 0, and no LocalTrabalho column is
        ' selected.
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = CShort(VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))
        End If

        'VERIFICA EMPRESA
        glbSQL = "SELECT TOP 1 * FROM Empresa"
        ' Only the first company row is read. snpEmpresa stays open long enough to take the
        ' inscription, branch and inscription type, and is then closed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEmpresa) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpEmpresa.EOF Then
            supSMsgBox("Empresa não cadastrada.", vbExclamation + vbOKOnly)
            snpEmpresa.Close()
            GoTo trg_Classifica_Registro
        End If

        'VERIFICA MATRICULA INICIAL
        If optTipoImpressaoi1.Value = True Then
            ' In range mode (optTipoImpressaoi1) both the start and end registration fields are
            ' required; the loop later starts and stops on these values.
            If Not supCampoPreenchido(txtMatriculaInicial) Then Exit Sub
            If Not supCampoPreenchido(txtMatriculaFinal) Then Exit Sub
        End If

        locdstexto = BuscaDescricaoGPG("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")
        ' The inscription is zero-padded to 14 digits and its first 8 kept, e.g. 1234567000189
        ' becomes "01234567000189" and then "01234567".
        locStringCGC = VB6Methods.Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)
        LocNrInscricao = Mid(locStringCGC, 1, 8)

        MontaDadosEmpresa(CShort(snpEmpresa("cdFilial").Value), CShort(snpEmpresa("tpInscricao").Value))

        'VERIFICA FILIAL
        snpEmpresa.Close()
        ' A typed branch code above zero restricts snpFilial to that branch; otherwise all
        ' branches are read, ordered by code and name.
        glbSQL = "SELECT * FROM Filial"
        If Val(mskcdFilial.Text) > 0 Then
            glbSQL = glbSQL & " WHERE Filial.cdFilial = " & CStr(Val(mskcdFilial.Text))
        End If
        glbSQL = glbSQL & " ORDER BY cdFilial, nmFilial "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilial) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpFilial.EOF Then
            supSMsgBox("Não existem Filiais para impressão.", vbExclamation + vbOKOnly)
            snpFilial.Close()
            GoTo trg_Classifica_Registro
        End If

        ' For employees only, a TOP 1 read of the year's DirfValor table must run without error.
        ' Err.Number is cleared first, so only an error raised by this read triggers the message;
        ' the Boolean result of supCreateRecordset is not what decides.
        If chkTerceiros.Value = 0 Then
            'SE EXISTEM DADOS PARA PROCESSO
            Err.Number = 0
            glbSQL = "SELECT top 1  * FROM DirfValor" & Val(mskAnoBase.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If
            If Err.Number <> 0 Then
                supSMsgBox("Não existem dados para o processo! Falta gerar a Atualização de valores da DIRF/Comprovante, ou não se enquadra aos requisitos da DIRF.", vbExclamation + vbOKOnly)
                GoTo trg_Classifica_Registro
            End If
        End If
        ' locCancela is polled in the main loop after DoEvents6, so it has to start False.
        locCancela = False
        Dim rsinTerceiros As DAORecordset

        ' locUtilizaTerceirosCP picks which pair of external-entity tables the third-party query
        ' uses. It becomes True only when ENTIDADEEXTERNAPAGAMENTOOUTROS exists and has at least
        ' one payment dated in the base year.
        locUtilizaTerceirosCP = 0
        If AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS", "", "", 0) <> 0 Then
            glbSQL = "select * from ENTIDADEEXTERNAPAGAMENTOOUTROS"
            glbSQL = glbSQL & " where year(dtPagamento) = " & Val(mskAnoBase.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsinTerceiros) Then Exit Sub

            If Not rsinTerceiros.EOF Then
                locUtilizaTerceirosCP = True
            End If

            rsinTerceiros.Close()
        End If

        ' The laser layout is read for the chosen formatting code: destination columns ordered by
        ' nrColuna, each joined with its origin field name (nmcampoO) and the format's field
        ' separator.
        If locGeraLaser Then
            glbSQL = "Select distinct ComprovanteLaserCamposDestino.*, ComprovanteLaserorigem.nmcampo As nmcampoO, ComprovanteLaserFormato.dsseparadorcampo "
            glbSQL = glbSQL & " FROM ComprovanteLaserCamposDestino, ComprovanteLaserorigem, ComprovanteLaserFormato "
            glbSQL = glbSQL & " where ComprovanteLaserCamposDestino.cdTabela = 1 and ComprovanteLaserCamposDestino.cdFormatacao =" & Val(mskcdFormatacao.Text)
            glbSQL = glbSQL & " and   ComprovanteLaserFormato.cdTabela = 1 and ComprovanteLaserFormato.cdFormatacao =" & Val(mskcdFormatacao.Text)
            glbSQL = glbSQL & " and   ComprovanteLaserCamposDestino.nrCampoIntegracao = ComprovanteLaserorigem.nrCampoIntegracao "
            glbSQL = glbSQL & " order by ComprovanteLaserCamposDestino.nrColuna"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFormato) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If
        'DEFINE INICIO DO PROCESSO
        If locGeraWEB Then
            ' In WEB mode only the progress panel is shown; no report is started and no file is
            ' opened.
            locAviso = "Aguarde... Processando Geracao."
            cmdCancela.Visible = True
            pnlProcesso.Visible = True
            pnlProgresso.Visible = True
            pnlProcesso.Caption = locAviso
            pnlProgresso.FloodPercent = 0
            locCancela = False
        Else
            'INICIALIZA IMPRESSAO
            If Not locGeraLaser Then
                ' The printed report is opened once per run, and LocRelAberto = -1 marks it for
                ' the loop's cancel check and for the final supFinalizaRelatorio.
                If LocRelAberto = 0 Then
                    If Not supInicializaRelatorio(146, "<@<SR>@>", Nothing) Then GoTo trg_Classifica_Registro
                    LocRelAberto = -1
                End If
            Else
                ' Laser mode forces one copy. It deletes the previous file with errors ignored, so
                ' a missing file is not an error, and opens txtNMArquivo.Text as file #1 for
                ' output.
                locAviso = "Aguarde... Processando Geracao."
                cmdCancela.Visible = True
                pnlProcesso.Visible = True
                pnlProgresso.Visible = True
                pnlProcesso.Caption = locAviso
                pnlProgresso.FloodPercent = 0
                locCancela = False

                msknrVias.Text = "1"
                On Error Resume Next
                ' A backslash is added only when the directory lacks one, e.g. "C:\Saida" +
                ' "comp.txt" gives "C:\Saida\comp.txt".
                Kill(locNmDiretorio & If(Right(locNmDiretorio, 1) = "\", "", "\") & locTxtNomeArq)
                VB6FileMethods.FileOpen6(1, txtNMArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                On Error GoTo 0

                ' Builds the header record from each column's upper-cased nmCampo plus the
                ' separator. The trailing separator is kept, e.g. NOME and CPF with ";" give
                ' "NOME;CPF;".
                locRegistro = ""
                If Not snpFormato.EOF Then
                    Do While Not snpFormato.EOF
                        ' The ten beneficiary fields are matched against the origin name. With
                        ' beneficiaries off they are left out of the header through ProximoMensal.
                        ' With beneficiaries on they stay in the header and are also recorded in
                        ' locCamposBeneficiario.
                        If chkBeneficiario.Value = 0 Then
                            If (Trim(CStr(snpFormato("nmcampoo").Value)) = "nmBeneficiario1" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nrCPFBeneficiario1" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "vlBeneficiario1" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nmBeneficiario2" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nrCPFBeneficiario2" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "vlBeneficiario2" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nmBeneficiario3" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nrCPFBeneficiario3" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "vlBeneficiario3" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "dsMensagemBeneficiario") Then
                                GoTo ProximoMensal
                            End If
                        Else
                            If (Trim(CStr(snpFormato("nmcampoo").Value)) = "nmBeneficiario1" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nrCPFBeneficiario1" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "vlBeneficiario1" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nmBeneficiario2" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nrCPFBeneficiario2" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "vlBeneficiario2" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nmBeneficiario3" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "nrCPFBeneficiario3" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "vlBeneficiario3" Or _
                                Trim(CStr(snpFormato("nmcampoo").Value)) = "dsMensagemBeneficiario") Then
                                'Com beneficiario ativado preenche o vetor com o nome do campo e seu respectivo valor

                                ReDim Preserve locCamposBeneficiario(VB6ArrayMethods.UBound6(locCamposBeneficiario, 1) + 1)
                                ' Each match grows the array by one and fills the new top slot
                                ' with the field name (campo1) and the upper-cased
                                ' dsConteudoInformado (campo2).
                                locCamposBeneficiario(VB6ArrayMethods.UBound6(locCamposBeneficiario, 1)).campo1 = Trim(CStr(snpFormato("nmcampoo").Value))
                                locCamposBeneficiario(VB6ArrayMethods.UBound6(locCamposBeneficiario, 1)).campo2 = Trim(UCase(snpFormato("dsConteudoInformado").Value))

                            End If
                        End If
                        locRegistro = locRegistro & Trim(UCase(snpFormato("nmCampo").Value)) & snpFormato("dsSeparadorCampo").Value
ProximoMensal:
                        snpFormato.MoveNext()
                    Loop
                    ' Rewinds the layout so snpFormato can be walked again when the per-person
                    ' records are written.
                    snpFormato.MoveFirst()
                End If

                ' The header line is written even when the layout returned no columns, in which
                ' case it is an empty line.
                VB6FileMethods.FilePrintLine6(1, locRegistro)
            End If
        End If

        ' Starting empty makes the `locTabelaWork <> ""` tests false unless a work table is
        ' created below, as in range mode or for third parties.
        locTabelaWork = ""

        ' Two topic recordsets stay open for the whole loop and are closed at the end.
        ' snpTopicoExt holds only rows with a subtopic above zero; snpTopico holds every row. Both
        ' are ordered by topic and then subtopic.
        glbSQL = "SELECT * FROM DirfTopico"
        glbSQL = glbSQL & " WHERE dtAnoBase = " & Val(mskAnoBase.Text)
        glbSQL = glbSQL & " AND   cdsubTopico > 0"
        glbSQL = glbSQL & " ORDER BY cdTopico, cdsubTopico"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTopicoExt) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        glbSQL = "SELECT * FROM DirfTopico"
        glbSQL = glbSQL & " WHERE dtAnoBase = " & Val(mskAnoBase.Text)
        glbSQL = glbSQL & " ORDER BY cdTopico, cdsubTopico"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTopico) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The selection query is rebuilt only in this mode. When optTipoImpressaoi0 is not
        ' selected, none of this block runs and locSqlCadastro keeps the value it already held.
        If optTipoImpressaoi0.Value = True Then
            locSomenteSemComprovanteWEB = False
            ' With WEB output and filter "T", answering No sets locSomenteSemComprovanteWEB. Then
            ' only people with no stored receipt for this year and company are selected, and the
            ' bulk deletion below is skipped.
            If locGeraWEB And dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                If supFMsgBox("Regerar para todos os funcionários com comprovante?", vbQuestion + vbYesNo, 0) = vbNo Then locSomenteSemComprovanteWEB = True
            End If

            If chkTerceiros.Value = 0 Then
                locTabelaWork = "Funcionario"
                ' The work-table name is "Work" plus the timer value formatted to six digits, e.g.
                ' 45296.7 gives "Work045297". LocTabelaWork2 and LocTabelaWork3, used below, are
                ' not assigned in this method.
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, True)

            End If

            ' For the laser indicator classification, an empty table with the needed columns is
            ' created first. The SELECT TOP 1 … INTO filters on cdMatricula = -1, which gives the
            ' table its structure without copying HistoricoIndicadorFuncional rows.
            If locGeraLaser And Val(locClassificacao(1).campo2) > 0 And locTabelaWork <> "" Then
                locnmIndicadorFuncionalFuncionario = "WorkIndicadorComp" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                SqlDropTabela = "Select Top 1 cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia into " & locnmIndicadorFuncionalFuncionario & " from HistoricoIndicadorFuncional WITH(NOLOCK) where cdMatricula = -1"
                If Not supCreateRecordset(SqlDropTabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then Exit Sub
                If Val(locClassificacao(1).campo2) > 0 Then
                    ' The "Y" in the second name keeps it distinct from the first even when both
                    ' are built in the same timer second.
                    SqlTabelaEstatistica = "WorkIndicadorCompY" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                    ' Se o periodo selecionado for anterior a data de referencia, gera a movimentacao do indicador para o mes selecionado
                    If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        ' When the selection ends in an earlier month than glbDtRef, the indicator
                        ' movement is generated for that month. Comparing "yyyy/mm" strings orders
                        ' them correctly, e.g. "2015/03" < "2015/11". dtAte 15/03/2015 gives the
                        ' period 01/03/2015 to 31/03/2015 (first day, plus one month, minus one
                        ' day). A non-zero return stops the run.
                        If GeraMovimentoIndicador("", SqlTabelaEstatistica, locTabelaWork, Val(Mid(locClassificacao(1).campo3, 1, InStr(locClassificacao(1).campo3, "-") - 1)), True, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)))) <> 0 Then Exit Sub
                    Else
                        If GeraMovimentoIndicador("", SqlTabelaEstatistica, locTabelaWork, Val(Mid(locClassificacao(1).campo3, 1, InStr(locClassificacao(1).campo3, "-") - 1)), False, "", "") <> 0 Then Exit Sub
                    End If

                    ' Only rows for the chosen indicator are copied into the first table, and the
                    ' intermediate table is dropped at once; a failure of either step returns
                    ' without cleanup.
                    SqlDropTabela = "Insert Into " & locnmIndicadorFuncionalFuncionario
                    SqlDropTabela = SqlDropTabela & " Select * from " & SqlTabelaEstatistica
                    SqlDropTabela = SqlDropTabela & " where cdIndicador = " & Val(Mid(locClassificacao(1).campo3, 1, InStr(locClassificacao(1).campo3, "-") - 1))
                    If Not supCreateRecordset(SqlDropTabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then Exit Sub

                    SqlDropTabela = "Drop Table " & SqlTabelaEstatistica
                    If Not supCreateRecordset(SqlDropTabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then Exit Sub
                End If
            End If

            'CRIA A TABELA DE VALIDACAO DO COMPROVANTE
            TabelaValidaCompCria()
            ' Employee selection. Besides the work-table, person, lotação and DirfValor columns it
            ' adds 0/1 flags from COALESCE(TOP 1 1, 0). temAcerto is any adjustment for the
            ' registration and contract in the year, temValor_61 is a topic 6/subtopic 1 value for
            ' the person, and temAcerto_61 is an adjustment for that topic.
            If chkTerceiros.Value = 0 Then

                'SELECAO FUNCIONARIO
                glbSQL = "SELECT DISTINCT " & LocTabelaWork2 & ".*, Pessoa.nmPessoa nmFuncionario, Pessoa.NrCpf, "

                glbSQL = glbSQL & " Lotacao.cdLotacao "

                If locNivelCabecalho > 0 Then
                    glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as LocalTrabalho "
                End If

                If locGeraLaser And Val(locClassificacao(1).campo2) > 0 And locTabelaWork <> "" Then
                    glbSQL = glbSQL & "," & locnmIndicadorFuncionalFuncionario & ".cdIndicador, " & locnmIndicadorFuncionalFuncionario & ".nrSequencia "
                End If

                ' DirfValor<year>.* puts the value row's topic, subtopic and monthly amounts on
                ' each selected row, so one person usually spans several rows.
                glbSQL = glbSQL & ", DirfValor" & Val(mskAnoBase.Text) & ".*"

                glbSQL = glbSQL & " ,  COALESCE((SELECT TOP 1 1 FROM DirfAcerto"
                glbSQL = glbSQL & "  Where dtAnoBase = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "  and   cdMatricula = DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
                glbSQL = glbSQL & "  and   sqContrato = DirfValor" & Val(mskAnoBase.Text) & ".Sqcontrato"
                glbSQL = glbSQL & " ),0) as temAcerto"

                glbSQL = glbSQL & " , COALESCE((SELECT TOP 1 1 FROM DirfValor" & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "  Where"
                glbSQL = glbSQL & "  cdPessoa = " & LocTabelaWork2 & ".cdPessoa"
                glbSQL = glbSQL & " and   cdTopico = 6 and cdSubTopico = 1"

                glbSQL = glbSQL & " ),0) as temValor_61"

                glbSQL = glbSQL & " ,  COALESCE((SELECT TOP 1 1 FROM DirfAcerto"
                glbSQL = glbSQL & "  Where dtAnoBase = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "  and   cdMatricula = DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
                glbSQL = glbSQL & "  and   sqContrato = DirfValor" & Val(mskAnoBase.Text) & ".Sqcontrato"
                glbSQL = glbSQL & " and   cdTopico = 6 and cdSubTopico = 1"
                glbSQL = glbSQL & " ),0) as temAcerto_61"

                ' ValorAcerto_01 to ValorAcerto_13 give the adjustment for cdMes 1 to 13 that
                ' matches the row's registration, contract, topic and subtopic, or 0 when none
                ' exists. Each subquery is used as a scalar, so at most one DirfAcerto row may
                ' match; more than one makes the statement fail.
                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                ' From base year 2016 on, the adjustment must also match the row's cdBeneficiario,
                ' e.g. year 2015 ignores the beneficiary and 2016 requires it. The same rule is
                ' repeated for every month below.
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =1 ), 0)      AS ValorAcerto_01"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =2 ), 0)      AS ValorAcerto_02"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =3 ), 0)      AS ValorAcerto_03"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =4 ), 0)      AS ValorAcerto_04"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =5 ), 0)      AS ValorAcerto_05"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =6 ), 0)      AS ValorAcerto_06"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =7 ), 0)      AS ValorAcerto_07"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =8 ), 0)      AS ValorAcerto_08"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =9 ), 0)      AS ValorAcerto_09"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =10 ), 0)      AS ValorAcerto_10"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =11 ), 0)      AS ValorAcerto_11"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =12 ), 0)      AS ValorAcerto_12"

                glbSQL = glbSQL & " , COALESCE ((SELECT vlDirfAcerto as vlDirfAcerto"
                glbSQL = glbSQL & "                   From DIRFACERTO"
                glbSQL = glbSQL & "                   Where DTANOBASE = " & Val(mskAnoBase.Text)
                glbSQL = glbSQL & "                          AND CDMATRICULA = DirfValor" & Val(mskAnoBase.Text) & ".CDMATRICULA"
                glbSQL = glbSQL & "                          AND SQCONTRATO = DirfValor" & Val(mskAnoBase.Text) & ".SQCONTRATO"
                glbSQL = glbSQL & "                          AND CDTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdtopico"
                glbSQL = glbSQL & "                          AND CDSUBTOPICO = dirfvalor" & Val(mskAnoBase.Text) & ".cdsubtopico"
                If Val(mskAnoBase.Text) >= 2016 Then
                    glbSQL = glbSQL & "                  AND cdBeneficiario = dirfvalor" & Val(mskAnoBase.Text) & ".cdBeneficiario"
                End If
                glbSQL = glbSQL & "                  AND cdMes =13 ), 0)      AS ValorAcerto_13"

                ' The ANSI joins tie the work table to Pessoa, to the selection work table by
                ' person, and to DirfValor by person, registration and contract. Lotação and the
                ' optional tables are comma-joined, and their conditions are added in the WHERE
                ' clause.
                glbSQL = glbSQL & " FROM " & LocTabelaWork2
                glbSQL = glbSQL & " inner join Pessoa on (PESSOA.CDPESSOA = " & LocTabelaWork2 & ".CDPESSOA)"
                glbSQL = glbSQL & " inner join " & locTabelaWork & " on (" & locTabelaWork & ".CDPESSOA = " & LocTabelaWork2 & ".CDPESSOA)"
                glbSQL = glbSQL & " inner join DirfValor" & Val(mskAnoBase.Text) & " on ( " & LocTabelaWork2 & ".CDPESSOA = DirfValor" & Val(mskAnoBase.Text) & ".CDPESSOA "
                glbSQL = glbSQL & "                             and " & LocTabelaWork2 & ".cdMatricula = DirfValor" & Val(mskAnoBase.Text) & ".cdMatricula "
                glbSQL = glbSQL & "                             and " & LocTabelaWork2 & ".sqContrato = DirfValor" & Val(mskAnoBase.Text) & ".sqContrato )"

                glbSQL = glbSQL & " , Lotacao"
                If locGeraLaser And Val(locClassificacao(1).campo2) > 0 And locTabelaWork <> "" Then
                    glbSQL = glbSQL & ", " & locnmIndicadorFuncionalFuncionario
                End If

                ' Organograms above 100 join TMPSELECAOMATRICULAQUEBRA and match lotação through
                ' cdLotacaoQuebra instead of cdLocal. The temporary table is filled by
                ' GERATMPSELECAOMATRICULAQUEBRA before the query runs, and its rows are limited to
                ' glbCdUsuario and glbNrUsuario.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA"
                End If

                ' A branch code above zero filters on that branch; otherwise cdFilial > 0 acts as
                ' an always-present first WHERE condition that the later " AND" clauses attach to.
                If Val(mskcdFilial.Text) > 0 Then
                    glbSQL = glbSQL & " Where " & LocTabelaWork2 & ".cdFilial = " & Val(mskcdFilial.Text)
                Else
                    glbSQL = glbSQL & " Where " & LocTabelaWork2 & ".cdFilial > 0"
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
                Else
                    glbSQL = glbSQL & " AND Lotacao.cdLocal = " & LocTabelaWork2 & ".cdLocal"
                End If
                glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    glbSQL = glbSQL & " AND cdMatriculaTMP = " & LocTabelaWork2 & ".cdMatricula"
                    glbSQL = glbSQL & " AND sqContratoTMP = " & LocTabelaWork2 & ".sqCOntrato"
                    glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
                    glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
                End If

                ' The indicator condition is wrapped in parentheses and keeps only employees whose
                ' registration and contract appear in the indicator table with the chosen code.
                If locGeraLaser Then
                    If Val(locClassificacao(1).campo2) > 0 Then
                        glbSQL = glbSQL & " AND (" & locnmIndicadorFuncionalFuncionario & ".cdIndicador =  " & Mid(locClassificacao(1).campo3, 1, InStr(locClassificacao(1).campo3, "-") - 1)
                        glbSQL = glbSQL & " AND " & locnmIndicadorFuncionalFuncionario & ".cdMatricula =  " & LocTabelaWork2 & ".cdMatricula"
                        glbSQL = glbSQL & " AND " & locnmIndicadorFuncionalFuncionario & ".sqCOntrato = " & LocTabelaWork2 & ".sqCOntrato)"
                    End If
                End If

                ' The NOT EXISTS keeps only people without a stored WEB receipt for this base year
                ' and company.
                If locGeraWEB And locSomenteSemComprovanteWEB Then
                    glbSQL = glbSQL & " AND NOT EXISTS (SELECT cdPessoa FROM WEB_Comprovante_Rendimentos"
                    glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = WEB_Comprovante_Rendimentos.cdPessoa"
                    glbSQL = glbSQL & " and  WEB_Comprovante_Rendimentos.nrAnoBase = " & Val(mskAnoBase.Text)
                    glbSQL = glbSQL & " AND  WEB_Comprovante_Rendimentos.cdEmpresa = " & glbCdEmpresa & ")"
                End If

                ' funSQLSelecao appends the user's selection filters for the work table after the
                ' fixed conditions.
                glbSQL = glbSQL & " and ( " & locTabelaWork & ".cdPessoa = DirfValor" & Val(mskAnoBase.Text) & ".cdPessoa )"
                glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

                ' Printed order is optional branch, then truncated lotação, then name and CPF or
                ' CPF alone, then topic and subtopic. The topic order keeps one person's value
                ' rows together. Laser order follows the classifications, e.g. both unset gives
                ' branch, lotação, name and registration; class 1 = 1 with class 2 = 2 gives
                ' nrSequencia, name, registration.
                glbSQL = glbSQL & " ORDER BY "
                If Not locGeraLaser Then
                    If chkFilial.Value = 1 Then
                        glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdFilial, "
                    End If
                    If locNivelCabecalho > 0 Then
                        glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
                    End If
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        glbSQL = glbSQL & " Pessoa.nmPessoa, Pessoa.NrCpf "
                    Else
                        glbSQL = glbSQL & " Pessoa.NrCpf "
                    End If

                    glbSQL = glbSQL & " ,cdtopico, cdsubtopico"

                Else
                    If ((Val(locClassificacao(1).campo2) = 0) And (Val(locClassificacao(2).campo2) = 0)) Then
                        If chkFilial.Value = 1 Then
                            glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdFilial, "
                        End If
                        If locNivelCabecalho > 0 Then
                            glbSQL = glbSQL & " Lotacao.cdLotacao, "
                        End If
                        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                            glbSQL = glbSQL & " Pessoa.nmPessoa, " & LocTabelaWork2 & ".cdmatricula "
                        Else
                            glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdmatricula "
                        End If
                    Else
                        If Val(locClassificacao(1).campo2) = 1 Then
                            glbSQL = glbSQL & " " & locnmIndicadorFuncionalFuncionario & ".nrSequencia, "
                            If Val(locClassificacao(2).campo2) = 2 Then
                                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                                    glbSQL = glbSQL & " Pessoa.nmPessoa, " & LocTabelaWork2 & ".cdmatricula "
                                Else
                                    glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdmatricula "
                                End If
                            End If
                        End If
                        If Val(locClassificacao(2).campo2) = 1 Then
                            If locNivelCabecalho > 0 Then
                                glbSQL = glbSQL & " Lotacao.cdLotacao, "
                            End If
                            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                                glbSQL = glbSQL & " Pessoa.nmPessoa, " & LocTabelaWork2 & ".cdmatricula "
                            Else
                                glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdmatricula "
                            End If
                        End If
                        If Val(locClassificacao(1).campo2) = 2 Then
                            If locNivelCabecalho > 0 Then
                                glbSQL = glbSQL & " Lotacao.cdLotacao, "
                            End If
                            glbSQL = glbSQL & " " & locnmIndicadorFuncionalFuncionario & ".nrSequencia, "
                            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                                glbSQL = glbSQL & " Pessoa.nmPessoa, " & LocTabelaWork2 & ".cdmatricula "
                            Else
                                glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdmatricula "
                            End If
                        End If
                    End If
                End If

                ' The finished statement is passed through subTabWorkFuncionarioSubstituicao
                ' whenever the work table is not literally "Funcionario".
                If locTabelaWork <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
                End If

                locSqlCadastro = glbSQL
            Else
                ' External-entity selection. Inscription is aliased as nrCPF and the payment
                ' branch as cdfilial, so the loop reads the same column names as for employees.
                ' Only payments in locAnoBase count, and locUtilizaTerceirosCP selects the
                ' "Outros" pair of tables.
                If Not locUtilizaTerceirosCP Then
                    'SELECAO ENTIDADEEXTERNAPAGAMENTO
                    glbSQL = "SELECT DISTINCT " & LocTabelaWork2 & ".*, EntidadeExterna.NmEntidade as nmFuncionario, EntidadeExterna.tpInscricao, EntidadeExterna.nrInscricao as nrCPF, EntidadeExternaPagamento.cdFilialPagamento AS cdfilial, "
                    glbSQL = glbSQL & " Lotacao.cdLotacao "
                    If locNivelCabecalho > 0 Then
                        glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as LocalTrabalho "
                    End If

                    glbSQL = glbSQL & " FROM " & LocTabelaWork2 & ", EntidadeExterna, EntidadeExternaPagamento, Lotacao"

                    If Val(mskcdFilial.Text) > 0 Then
                        glbSQL = glbSQL & " Where EntidadeExternaPagamento.cdFilialPagamento = " & Val(mskcdFilial.Text)
                    Else
                        glbSQL = glbSQL & " Where EntidadeExternaPagamento.cdFilialPagamento > 0"
                    End If

                    glbSQL = glbSQL & " AND EntidadeExterna.cdPessoa = " & LocTabelaWork2 & ".cdPessoa"
                    glbSQL = glbSQL & " AND EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade"
                    glbSQL = glbSQL & " AND EntidadeExterna.cdEntidade = " & LocTabelaWork2 & ".cdMatricula"

                    glbSQL = glbSQL & " AND Lotacao.cdLocal = " & LocTabelaWork2 & ".cdLocal"
                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                    glbSQL = glbSQL & " AND Year(EntidadeExternaPagamento.dtPagamento) = " & locAnoBase

                Else
                    'SELECAO ENTIDADEEXTERNAPAGAMENTOOUTROS
                    glbSQL = "SELECT DISTINCT " & LocTabelaWork2 & ".*, EntidadeExternaOutros.NmEntidade as nmFuncionario, EntidadeExternaOutros.tpInscricao, EntidadeExternaOutros.nrInscricao as nrCPF, EntidadeExternaPagamentoOutros.cdFilialPagamento AS cdfilial, "
                    glbSQL = glbSQL & " Lotacao.cdLotacao "
                    If locNivelCabecalho > 0 Then
                        glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as LocalTrabalho "
                    End If

                    glbSQL = glbSQL & " FROM " & LocTabelaWork2 & ", EntidadeExternaOutros, EntidadeExternaPagamentoOutros, Lotacao"

                    If Val(mskcdFilial.Text) > 0 Then
                        glbSQL = glbSQL & " Where EntidadeExternaPagamentoOutros.cdFilialPagamento = " & Val(mskcdFilial.Text)
                    Else
                        glbSQL = glbSQL & " Where EntidadeExternaPagamentoOutros.cdFilialPagamento > 0"
                    End If

                    glbSQL = glbSQL & " AND EntidadeExternaOutros.cdPessoa = " & LocTabelaWork2 & ".cdPessoa"
                    glbSQL = glbSQL & " AND EntidadeExternaOutros.cdEntidade = EntidadeExternaPagamentoOutros.cdEntidade"
                    glbSQL = glbSQL & " AND EntidadeExternaOutros.cdEntidade = " & LocTabelaWork2 & ".cdMatricula"

                    glbSQL = glbSQL & " AND Lotacao.cdLocal = " & LocTabelaWork2 & ".cdLocal"
                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                    glbSQL = glbSQL & " AND Year(EntidadeExternaPagamentoOutros.dtPagamento) = " & locAnoBase

                End If

                ' Third parties are ordered by branch, lotação, then entity name and inscription,
                ' or inscription alone, taken from whichever entity table was joined.
                glbSQL = glbSQL & " ORDER BY "

                If chkFilial.Value = 1 Then
                    glbSQL = glbSQL & " " & LocTabelaWork2 & ".cdFilial, "
                End If
                If locNivelCabecalho > 0 Then
                    glbSQL = glbSQL & " Lotacao.cdLotacao, "
                End If

                If locUtilizaTerceirosCP Then
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        glbSQL = glbSQL & " EntidadeExternaOutros.NmEntidade, EntidadeExternaOutros.nrInscricao "
                    Else
                        glbSQL = glbSQL & " EntidadeExternaOutros.nrInscricao "
                    End If

                Else
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        glbSQL = glbSQL & " EntidadeExterna.NmEntidade, EntidadeExterna.nrInscricao "
                    Else
                        glbSQL = glbSQL & " EntidadeExterna.nrInscricao "
                    End If

                End If

                locSqlCadastro = glbSQL
            End If
        End If

        ' A statement ending in a comma loses it, e.g. "… cdFilial," becomes "… cdFilial", before
        ' it is executed.
        If Right(locSqlCadastro, 1) = "," Then
            locSqlCadastro = Mid(locSqlCadastro, 1, VB6Methods.Len6(locSqlCadastro) - 1)
        End If

        ' snpFuncionario drives the whole loop and is closed only after the cleanup label.
        If Not supCreateRecordset(locSqlCadastro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no rows, supFinalizaRelatorio is still called, then the cleanup path runs and shows
        ' its message.
        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para Processo.", vbExclamation + vbOKOnly)
            supFinalizaRelatorio(Nothing)
            GoTo trg_Classifica_Registro
        End If

        ' Zero never equals a real branch, so the first row always counts as a branch change and
        ' resets locCdPessoaAnt.
        locFilial = 0
        snpFuncionario.MoveFirst()

        ' GravaRecuperacao is called only in the full-selection mode, after the selection is
        ' confirmed to have rows.
        If optTipoImpressaoi0.Value = True Then
            GravaRecuperacao()
        End If

        'POSICIONA NO PRIMEIRO FUNCIONARIO PARA IMPRESSAO
        If optTipoImpressaoi1.Value = True Then
            ' In range mode, rows before the starting registration and contract are skipped while
            ' progress advances. If no row matches, the cursor reaches EOF and the run goes to
            ' cleanup.
            Do While Not snpFuncionario.EOF
                If (snpFuncionario("cdMatricula").Value = loccdMatriculaInicial) And _
                    (snpFuncionario("sqContrato").Value = Val(mskSequenciaInicial.Text)) Then
                    Exit Do
                End If
                snpFuncionario.MoveNext()
                subAtualizaPercentual()
            Loop
        End If

        If optTipoImpressaoi1.Value = True And snpFuncionario.EOF = True Then
            GoTo trg_Classifica_Registro
        End If

        'ACERTO
        glbSQL = "SELECT * FROM DirfAcerto "
        ' These lookup recordsets use glbDataBaseFilter and stay open through the loop. They hold
        ' all adjustments of the year, the whole DirfValor table, and the DirfValor rows of people
        ' in the work table. All are closed after the cleanup label.
        glbSQL = glbSQL & "   Where (dtAnoBase = " & locAnoBase & ")"
        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilterAcerto) Then
            Exit Sub
        End If

        glbSQL = " Select * FROM DirfValor" & Val(mskAnoBase.Text)
        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilterTabDirf) Then
            Exit Sub
        End If

        glbSQL = "SELECT distinct DirfValor" & CStr(locAnoBase) & ".*"
        glbSQL = glbSQL & " From " & LocTabelaWork2 & ", DirfValor" & locAnoBase
        glbSQL = glbSQL & "  Where (" & LocTabelaWork2 & ".cdPessoa = DirfValor" & locAnoBase & ".cdPessoa)"
        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilterValorWK2) Then
            Exit Sub
        End If

        If chkRendimentos.Value = 1 And chkTerceiros.Value = 0 Then
            'RENDIMENTOS DO TOPICO 3 SUBTOPICO 1 ACIMA DO VALOR INFORMADO
            glbSQL = "SELECT  distinct DirfValor" & CStr(locAnoBase) & ".cdPessoa, DirfValor" & CStr(locAnoBase) & ".cdmatricula, DirfValor" & CStr(locAnoBase) & ".sqcontrato, DirfValor" & CStr(locAnoBase) & ".cdTopico, DirfValor" & CStr(locAnoBase) & ".cdSubTopico, "
            glbSQL = glbSQL & " vlmes1+vlmes2+vlmes3+vlmes4+vlmes5+vlmes6+vlmes7+vlmes8+vlmes9+vlmes10+vlmes11+vlmes12 as tot "

            glbSQL = glbSQL & " FROM " & LocTabelaWork2 & ", DirfValor" & locAnoBase
            ' snpFilter6000 keeps topic 3/subtopic 1 rows whose months 1 to 12 add up to more than
            ' the typed amount. The amount is formatted "0.00" and turned into American notation
            ' so the SQL literal uses a decimal point, e.g. 1234,5 becomes 1234.50.
            glbSQL = glbSQL & " where vlmes1+vlmes2+vlmes3+vlmes4+vlmes5+vlmes6+vlmes7+vlmes8+vlmes9+vlmes10+vlmes11+vlmes12 > " & supConverteNumeroFormatoAmericano(CDbl(VB6Methods.Format6(txtvlRendimento.Text, "0.00", 0, 0)))
            glbSQL = glbSQL & " AND (DirfValor" & locAnoBase & ".cdTopico = 3 and DirfValor" & locAnoBase & ".cdsubtopico = 1)"

            If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilter6000) Then
                Exit Sub
            End If
        End If

        ' snpFilterFichaBenef is first only an existence check for beneficiaries of the selected
        ' employees. If it is empty it stays open as is and is closed with the others at the end.
        If chkBeneficiario.Value = 1 And chkTerceiros.Value = 0 Then
            'BENEFICIARIOS
            glbSQL = "Select * from Beneficiario "
            If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilterBenef) Then
                Exit Sub
            End If

            glbSQL = " Select Beneficiario.cdmatricula, " & LocTabelaWork2 & ".cdPessoa From Beneficiario, " & LocTabelaWork2
            glbSQL = glbSQL & " WHERE exists (Select WW.cdmatricula From " & LocTabelaWork2 & " as WW "
            glbSQL = glbSQL & "                      Where  Beneficiario.cdmatricula = WW.cdmatricula "
            glbSQL = glbSQL & "                        and   Beneficiario.sqcontrato = WW.sqcontrato)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilterFichaBenef) Then
                Exit Sub
            End If

            If Not snpFilterFichaBenef.EOF Then
                glbSQL = "SELECT DISTINCT DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
                glbSQL = glbSQL & " From " & LocTabelaWork2 & ", DirfValor" & Val(mskAnoBase.Text)
                glbSQL = glbSQL & " Where (" & LocTabelaWork2 & ".cdPessoa = DirfValor" & Val(mskAnoBase.Text) & ".cdPessoa)"
                glbSQL = glbSQL & " GROUP BY DirfValor" & Val(mskAnoBase.Text) & ".cdmatricula"
                glbSQL = glbSQL & " Having Count(DirfValor" & Val(mskAnoBase.Text) & ".cdMatricula) > 1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' LocMatriculasTitular becomes a comma-separated list of registrations with more
                ' than one DirfValor row for the selected people, e.g. "101, 205"; it stays empty
                ' when none repeat.
                LocMatriculasTitular = ""
                While Not glbSnapShot.EOF
                    If LocMatriculasTitular <> "" Then
                        LocMatriculasTitular = LocMatriculasTitular & ", "
                    End If
                    LocMatriculasTitular = LocMatriculasTitular & glbSnapShot("cdMatricula").Value
                    glbSnapShot.MoveNext()
                End While

                glbSnapShot.Close()
                snpFilterFichaBenef.Close()

                ' The window runs from 01/01 to 01/12 of the base year and is written in
                ' mm/dd/yyyy between # delimiters. A pension history counts when it starts or ends
                ' in the window, or is open-ended and started by the window's end, or ends after
                ' it and started by then. E.g. DtInicio 01/06/2010 with no DtFim qualifies.
                LocDtInicioT = "01/01/" & locAnoBase
                LocDtFimT = "01/12/" & locAnoBase

                '--FICHA FINANCEIRA
                glbSQL = "SELECT DISTINCT FichaFinanceira.cdmatricula, FichaFinanceira.sqcontrato, FichaFinanceira.cdverba, FichaFinanceira.vlmensal, FichaFinanceira.tpcalculo,FichaFinanceira.dtcompetencia,FichaFinanceira.dtpagamento, HISTORICOBENEFICIARIOPENSAO.cdBeneficiario"

                glbSQL = glbSQL & " FROM FichaFinanceira,HISTORICOBENEFICIARIOPENSAO, BENEFICIARIO"
                glbSQL = glbSQL & " WHERE Year(FichaFinanceira.dtPagamento) = " & locAnoBase
                glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
                glbSQL = glbSQL & " AND (FichaFinanceira.cdmatricula = HISTORICOBENEFICIARIOPENSAO.cdmatricula"
                glbSQL = glbSQL & " AND FichaFinanceira.sqcontrato = HISTORICOBENEFICIARIOPENSAO.sqcontrato"
                glbSQL = glbSQL & " and ((HISTORICOBENEFICIARIOPENSAO.DtInicio Between #" & VB6Methods.Format6(LocDtInicioT, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFimT, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (HISTORICOBENEFICIARIOPENSAO.DtFim Between #" & VB6Methods.Format6(LocDtInicioT, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocDtFimT, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (HISTORICOBENEFICIARIOPENSAO.DtFim is null"
                glbSQL = glbSQL & "   and HISTORICOBENEFICIARIOPENSAO.DtInicio <= #" & VB6Methods.Format6(LocDtFimT, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (HISTORICOBENEFICIARIOPENSAO.DtFim >  #" & VB6Methods.Format6(LocDtFimT, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and HISTORICOBENEFICIARIOPENSAO.DtInicio <= #" & VB6Methods.Format6(LocDtFimT, "mm/dd/yyyy", 0, 0) & "#))"
                glbSQL = glbSQL & " )"
                glbSQL = glbSQL & " AND (FichaFinanceira.cdmatricula = BENEFICIARIO.cdmatricula"
                glbSQL = glbSQL & " AND FichaFinanceira.sqcontrato = BENEFICIARIO.sqcontrato ) "
                ' A payroll entry counts when its code matches the regular, vacation or
                ' 13th-salary code of either the beneficiary record or the pension history row.
                glbSQL = glbSQL & " AND ( (FichaFinanceira.cdverba = BENEFICIARIO.cdverba"
                glbSQL = glbSQL & " OR FichaFinanceira.cdverba = BENEFICIARIO.cdVerbaFerias"
                glbSQL = glbSQL & " OR FichaFinanceira.cdverba = BENEFICIARIO.cdverba13slr )"
                glbSQL = glbSQL & " OR (FichaFinanceira.cdverba = HISTORICOBENEFICIARIOPENSAO.cdverba"
                glbSQL = glbSQL & " OR FichaFinanceira.cdverba = HISTORICOBENEFICIARIOPENSAO.cdVerbaFerias"
                glbSQL = glbSQL & " OR FichaFinanceira.cdverba = HISTORICOBENEFICIARIOPENSAO.cdverba13slr) "
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " AND (EXISTS (SELECT WW.cdmatricula FROM " & LocTabelaWork2 & " AS WW "
                glbSQL = glbSQL & "              WHERE FichaFinanceira.cdmatricula = WW.cdmatricula "
                glbSQL = glbSQL & "                AND FichaFinanceira.sqcontrato = WW.sqcontrato))"

                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilterFichaBenef) Then
                    Exit Sub
                End If
            End If
        End If

        'TRANSFERENCIA
        glbSQL = "SELECT  cdmatricula, sqcontrato,DtTransferencia, inTransferencia, InServico "
        ' snpFilterTransfer holds type "E" transfers dated in the base year whose target company
        ' differs from the current one.
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
        glbSQL = glbSQL & " and Year(HistoricoLotacao.dtTransferencia) = " & locAnoBase
        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Dynaset, glbPlataforma, snpFilterTransfer) Then
            Exit Sub
        End If

        ' Existing WEB receipts are cleared in exactly one place. Filter "T" without the
        ' only-missing choice deletes the whole year and company once here, with person 0. Every
        ' other WEB case deletes per person inside the loop.
        If locGeraWEB And dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            If Not locSomenteSemComprovanteWEB Then DeletaComprovanteWEB(CShort(Val(mskAnoBase.Text)), glbCdEmpresa, 0)
        End If

        ' glfCdPessoa holds the current person so the advance step can skip all consecutive rows
        ' of that person.
        glfCdPessoa = 0
        Dim sql As String = String.Empty

        'PROCESSAMENTO
        Do While Not snpFuncionario.EOF

            ' locControlebeneficiario restarts at 0 for each person.
            glfCdPessoa = snpFuncionario("cdPessoa").Value
            locControlebeneficiario = 0

            ' When Interessa returns False, control falls straight to Procfile, so the row is
            ' neither printed nor recorded.
            If Not Interessa() Then
            Else
                ' A report cancelled from the preview ends the loop only when a printed report is
                ' open.
                If LocRelAberto = -1 Then
                    If glbRelatorioCancelado Then Exit Do
                End If

                ' A branch change resets the previous-person marker. Within one branch, a person
                ' equal to the previous one is skipped, e.g. consecutive rows for person 7, 7, 9
                ' print 7 once; this matters for third parties, which advance one row at a time.
                If locFilial <> snpFuncionario("cdFilial").Value Then
                    locFilial = snpFuncionario("cdFilial").Value
                    locCdPessoaAnt = 0
                End If

                If locCdPessoaAnt = 0 Then
                    locCdPessoaAnt = snpFuncionario("cdPessoa").Value
                Else
                    If locCdPessoaAnt = snpFuncionario("cdPessoa").Value Then
                        GoTo Procfile
                    Else
                        locCdPessoaAnt = snpFuncionario("cdPessoa").Value
                    End If
                End If

                If locGeraLaser Or locGeraWEB Then
                    subAtualizaPercentual()
                End If

                ' DoEvents6 lets the cancel button set locCancela. Declining the confirmation
                ' clears it and processing continues.
                VB6Methods.DoEvents6()
                If locCancela Then
                    If supFMsgBox("Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                        Exit Do
                    Else
                        locCancela = False
                    End If
                End If

                ' LocTabelaWork3 lists the CPFs already emitted in this run. A CPF found there is
                ' skipped, so each CPF gets one receipt across branches and registrations. The CPF
                ' is concatenated as an unquoted number.
                glbSQL = "SELECT * from  " & LocTabelaWork3
                glbSQL = glbSQL & "       Where " & LocTabelaWork3 & ".NrCPF = " & snpFuncionario("nrCPF").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    GoTo Procfile
                End If
                glbSnapShot.Close()

                If locGeraWEB Then
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Or locSomenteSemComprovanteWEB Then
                        DeletaComprovanteWEB(CShort(Val(mskAnoBase.Text)), glbCdEmpresa, snpFuncionario("cdPessoa").Value)
                    End If
                End If

                ' locMatriculaSeq is rebuilt for every person, slot 0 unused, with each contract
                ' admitted by the base year and not rescinded before it. E.g. for 2015, a contract
                ' rescinded in 2014 is left out, while one rescinded in 2015 is kept with campo3 =
                ' its dd/mm/yyyy date.
                ReDim locMatriculaSeq(0)
                Dim rsMatricula As DAORecordset
                'matriculas da pessoa admitidas ate o ano base e nao rescindidas antes dele

                sql = "" & vbNewLine & _
               "SELECT DISTINCT CDMATRICULA, SQCONTRATO, DTRESCISAO FROM FUNCIONARIO FUN" & vbNewLine & _
               "WHERE CDPESSOA = " & snpFuncionario("cdPessoa").Value & vbNewLine & _
               "  AND YEAR(FUN.DTADMISSAO) <= " & Val(mskAnoBase.Text) & vbNewLine & _
               "  AND (FUN.DTRESCISAO IS NULL OR YEAR(FUN.DTRESCISAO) >= " & Val(mskAnoBase.Text) & ")" & vbNewLine

                If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsMatricula) Then

                    rsMatricula.MoveFirst()

                    While Not rsMatricula.EOF
                        ReDim Preserve locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1) + 1)
                        locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1)).campo1 = CStr(rsMatricula("cdMatricula").Value)
                        locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1)).campo2 = CStr(rsMatricula("sqContrato").Value)

                        If Not IsNull(rsMatricula("dtRescisao").Value) Then
                            locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1)).campo3 = VB6Methods.Format6(rsMatricula("dtRescisao").Value, "DD/MM/YYYY", 0, 0)
                        End If

                        rsMatricula.MoveNext()
                    End While

                    rsMatricula.Close()

                Else

                    ' If the contract query fails, only the current row's registration, contract
                    ' and rescission date are used.
                    ReDim Preserve locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1) + 1)
                    locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1)).campo1 = CStr(snpFuncionario("cdMatricula").Value)
                    locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1)).campo2 = CStr(snpFuncionario("sqContrato").Value)

                    If Not IsNull(snpFuncionario("dtRescisao").Value) Then
                        locMatriculaSeq(VB6ArrayMethods.UBound6(locMatriculaSeq, 1)).campo3 = VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "DD/MM/YYYY", 0, 0)
                    End If

                End If

                ' Impressao emits the receipt for the current person using all the state prepared
                ' above, including locMatriculaSeq and the open lookup recordsets.
                Impressao()

                ' If Impressao left the cursor at EOF, it is moved back to the last row so the CPF
                ' can still be read for the insert and the advance step.
                If snpFuncionario.EOF Then
                    snpFuncionario.MoveLast(0)
                End If
                ' The CPF is recorded after printing so later rows of the same CPF are skipped; a
                ' failed insert is ignored.
                glbSQL = "INSERT INTO " & LocTabelaWork3 & " (NrCPF) VALUES ( "
                glbSQL = glbSQL & snpFuncionario("nrCPF").Value
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                End If
            End If
' Procfile is the common continuation. In range mode the loop stops after the row with the final
' registration and contract has been handled.
Procfile:
            'PROXIMO FUNCIONARIO
            If optTipoImpressaoi1.Value = True Then
                If (snpFuncionario("cdMatricula").Value = loccdMatriculaFinal) And _
                (snpFuncionario("sqContrato").Value = Val(mskSequenciaFinal.Text)) Then
                    Exit Do
                End If
            End If

            ' Employees advance past every consecutive row of the same person, e.g. rows for
            ' person 7 with topics 1, 3 and 6 pass in one step. The inner Exit Do leaves only the
            ' inner loop; the outer loop then ends on EOF. Third parties advance one row at a
            ' time.
            If chkTerceiros.Value = 0 Then
                Do While (glfCdPessoa = snpFuncionario("cdPessoa").Value)
                    snpFuncionario.MoveNext()
                    If snpFuncionario.EOF = True Then Exit Do
                    subAtualizaPercentual()
                Loop
            Else
                snpFuncionario.MoveNext()
                If snpFuncionario.EOF = True Then Exit Do
                subAtualizaPercentual()
            End If
        Loop

        ' Finishing depends on the mode. WEB hides the panel. The printed report is finalized if
        ' it was opened, otherwise a no-data message is shown. Laser closes file #1, previews it
        ' through glbNomeArquivoDisco and finalizes.
        If locGeraWEB Then
            cmdCancela.Visible = False
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False
            locAviso = ""
        Else
            If Not locGeraLaser Then
                If LocRelAberto = -1 Then
                    supFinalizaRelatorio(Nothing)
                Else
                    supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                End If
            Else
                cmdCancela.Visible = False
                pnlProcesso.Visible = False
                pnlProgresso.Visible = False
                locAviso = ""
                VB6FileMethods.FileClose6(1)
                glbNomeArquivoDisco = txtNMArquivo.Text
                supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
                supFinalizaRelatorio(Nothing)
            End If
        End If

' Reached by normal completion and by most failed checks. Errors are ignored from here on, so
' closing recordsets that were never opened or are already closed does not stop the cleanup.
trg_Classifica_Registro:
        On Error Resume Next
        glbSQL = "select * from  InstalacaoComprovante"
        ' If this read fails, the method returns before the message, the closes and the table
        ' drops.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' InstalacaoComprovante is kept as a single settings row: a row with cdTexto 0 is
            ' inserted when the table is empty, then every row is updated to the chosen text code.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "insert into  InstalacaoComprovante (cdTexto) values(0) "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                End If
            Else
                glbSnapShot.Close()
            End If
            glbSQL = "UPDATE InstalacaoComprovante set cdTexto = " & CStr(Val(mskCdTexto.Text))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            End If
            If locGeraLaser Then
                ' Laser runs save the formatting code, both classification orders, and the
                ' indicator code, taken as the text before the hyphen in campo3, or 0 when campo3
                ' is blank.
                glbSQL = "UPDATE ComprovanteLaserInstalacao set cdFormatacao = " & Val(mskcdFormatacao.Text) & _
                        ", cdtabela = 1, nrOrdem1 = " & Val(locClassificacao(1).campo2) & ", nrOrdem2 = " & Val(locClassificacao(2).campo2) & _
                        ", cdIndicador1 = " & _
                        If(Trim(locClassificacao(1).campo3) <> "", Mid(locClassificacao(1).campo3, 1, InStr(locClassificacao(1).campo3, "-") - 1), 0)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                End If
            End If
        End If

        ' The completion message is shown on every path that reaches here, including after
        ' validation warnings that jumped to the label. WEB runs add a pointer to the WEB receipt
        ' parameter screen.
        Dim locMensagem As String = "Geração concluída"
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If locGeraWEB Then
            locMensagem = locMensagem & vbNewLine & vbNewLine & "Para disponibilizar o Comprovante de Rendimento, acesse a funcionalidade Parametrização do Comprovante WEB."
        End If

        supSMsgBox(locMensagem, vbInformation)

        ' Closing is guarded by the beneficiary checkbox alone; the recordsets not opened in this
        ' run raise errors that are ignored.
        If chkBeneficiario.Value = 1 Then
            snpFilterBenef.Close()
        End If

        snpFilterTransfer.Close()
        snpFilterFichaBenef.Close()
        snpFilterTabDirf.Close()
        snpFilterValorWK2.Close()
        snpFilter6000.Close()
        snpFilterAcerto.Close()

        snpFuncionario.Close()

        snpTopicoExt.Close()
        snpTopico.Close()
        snpEmpresa.Close()
        snpFilial.Close()

        ' The CPF control table is removed, and the indicator table is dropped only when a name
        ' was set for it.
        subTabWorkFuncionarioDelecao(LocTabelaWork3)
        If locnmIndicadorFuncionalFuncionario <> "" Then
            SqlDropTabela = "Drop Table " & locnmIndicadorFuncionalFuncionario
            If Not supCreateRecordset(SqlDropTabela, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            End If
        End If

        ' Normal error handling is restored and focus returns to the base year field.
        On Error GoTo 0
        supVoltaCampo(mskAnoBase)
    End Sub
#End Region

End Class
