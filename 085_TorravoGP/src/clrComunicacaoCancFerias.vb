' Prints vacation notices for concession periods that start in a chosen base month, either for one
' employee picked by registration and contract or for a group filtered through a selection dialog.
' Form_Load and sbbButtonBar_Limpa seed the dates, the level and the department text, and the
' Leave and lookup handlers check codes and dates as the user moves between fields.
' sbbButtonBar_Imprime runs Critica, builds the employee query, then walks each employee's
' concession and acquisition periods to emit either a fixed 80-column text report or one formatter
' document per period. dadosSelecaoFuncionario, LocDtBase, LocDsTexto, snpFuncionario and
' snpInstalacaoAusenciaFerias are shared class state that VerificaDiasDireito and
' subImprimeFormatador read from inside that loop, so they must already be loaded and open when
' those run. The department text is kept in GPDEMON.INI between sessions.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Public Class clrComunicacaoCancFerias
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria shared with the frmSeleciona dialog and the query builders; its dtDe
    ''' gives the base month, dtAte closes the period, and cdOrganograma decides which lotação join
    ''' the print query uses.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Opened once per concession inside the printing loop and scanned by VerificaDiasDireito, so
    ''' it has to stay a field rather than a local; it is closed at the end of each concession
    ''' iteration and reopened for the next.
    ''' </summary>
    Dim snpInstalacaoAusenciaFerias As DAORecordset
    ''' <summary>
    ''' Employee recordset built by sbbButtonBar_Imprime; kept at class level because
    ''' subImprimeFormatador reads the current row and RecordCount while the loop is positioned on
    ''' it.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Body text loaded from the Texto table and word-wrapped at 80 columns in the text report; it
    ''' is loaded again at print time, so a stale value from the lookup button is replaced.
    ''' </summary>
    Dim LocDsTexto As String = ""
    ''' <summary>
    ''' Base date, the first day of the month typed in mskDtBase; its month and year restrict
    ''' DtInicioConcessao in both the employee query and the per-employee concession query.
    ''' </summary>
    Dim LocDtBase As String = ""
    ''' <summary>
    ''' Outcome of Critica: zero means a check failed and printing stops, any other value lets it
    ''' continue.
    ''' </summary>
    Dim LocOkCriticas As Short
    Dim LocDtFerias As String = ""
    Dim locLen As Short
    Dim locMascara As String = ""
    ''' <summary>
    ''' Registration of the individually chosen employee, set by the selection event and used by
    ''' ReabreArquivo; sbbButtonBar_Imprime rewrites it from glbCdMatricula with no leading zeros.
    ''' </summary>
    Dim LoccdMatricula As String = ""
    ''' <summary>
    ''' Set in Form_Load so that Form_Paint clears the form only on the first paint and not on every
    ''' repaint.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    ''' <summary>
    ''' Reset to 0 at the start of each print and filled from zzzConsultaIndicadorFuncional only in
    ''' formatter mode; subImprimeFormatador hands it on through fd_cdIndicadorFuncional.
    ''' </summary>
    Dim LoccdIndicadorFuncinal As Integer
    ''' <summary>
    ''' True at the start of a print run so that the first formatter document drops the FDWORK1001
    ''' table and may show the informed-content dialog; subImprimeFormatador clears it after a
    ''' completed document so later employees reuse those answers, and the end of the run sets it
    ''' back to True.
    ''' </summary>
    Dim solicitarInformacoesFormatadorDocumentos As Boolean

    ''' <summary>
    ''' Helper bound to the name, registration and contract boxes; it raises AposSelecaoCompleta
    ''' once an employee is chosen.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents chkEmiteFormatador As SUControls.ISUCheckBox
    Public WithEvents mskCdTexto As SUControls.ISUMask
    Public WithEvents mskTextoParaDepartamento As SUControls.ISUMask
    Public WithEvents mskNivelLotacao As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents optIndividual As SUControls.ISUOptionButton
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents chkClassificaPorLotacao As SUControls.ISUCheckBox
    Public WithEvents optProgramadas As SUControls.ISUOptionButton
    Public WithEvents mskNrDiasFalta As SUControls.ISUMask
    Public WithEvents mskDtComunicacao As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskDtBase As SUControls.ISUMask
    Public WithEvents frmIndividual As SUControls.ISUFrame


    ''' <summary>
    ''' Returns DsTexto for a text code, or an empty string when the code has no row or the query
    ''' fails; the code is concatenated without quotes, so a numeric value is expected.
    ''' </summary>
    Private Function BuscaTexto(ByVal Ptexto) As String

        Dim snpTexto As DAORecordset

        BuscaTexto = ""
        glbSQL = "SELECT DsTexto FROM Texto WHERE cdTexto = " & Ptexto

        ' Only the first row is read, so a duplicated code yields the first text the snapshot
        ' returns.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpTexto) Then

            If snpTexto.RecordCount > 0 Then
                BuscaTexto = snpTexto("dsTexto").Value
            End If

            snpTexto.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns the branch's city by passing its country, state and municipality codes to
    ''' LeituraMunicipio; the default is a single space, so when the branch is missing the place
    ''' line of the notice starts with just the separator.
    ''' </summary>
    Private Function CidadeFilial(ByVal PFilial) As String

        Dim snpFilial As DAORecordset

        CidadeFilial = " "
        glbSQL = "SELECT CdPais, CdUF, cdMunicipio FROM Filial WHERE CdFilial = " & PFilial


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpFilial) Then

            If snpFilial.RecordCount > 0 Then
                CidadeFilial = LeituraMunicipio(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value)
            End If

            snpFilial.Close()

        End If

    End Function

    ''' <summary>
    ''' Checked means formatter output: the text code is cleared and both text fields are locked.
    ''' Critica and mskCdTexto_Leave only require a text when this box is unchecked, so clearing the
    ''' code here does not block printing.
    ''' </summary>
    Sub chkEmiteFormatador_Click()

        Try

            If chkEmiteFormatador.Value = 1 Then
                mskCdTexto.Clear()
                mskCdTexto.Description = ""
                mskCdTexto.Enabled = False
                mskTextoParaDepartamento.Enabled = False
            Else
                mskCdTexto.Enabled = True
                mskTextoParaDepartamento.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The form clear is deferred to the first paint and guarded by locPrimeiraVez, so later
    ''' repaints keep what the user typed.
    ''' </summary>
    Sub Form_Paint()

        Try

            If locPrimeiraVez Then

                locPrimeiraVez = False
                supLimpaForm(Me.Form)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic table lookup, which is configured entirely through glb globals, so every
    ''' one of them must be set before supConsultaTabela; the picked code comes back in
    ''' glbItemSelect.
    ''' </summary>
    Sub mskNivelLotacao_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass


            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Nível de Lotação"
            glbNomeTabela = "Nivel"
            glbCampo = "[cdNivel] @[dsNivel]"
            glbNomeColunas = "[Nível][Descrição]"
            glbRetorno = "cdNivel"
            ' Only levels of the current organogram are offered, sorted by description.
            glbSQL = "SELECT * FROM Nivel WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " ORDER BY dsnivel"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskNivelLotacao.Text = glbItemSelect
                ' Sending TAB moves focus out of the field, which triggers mskNivelLotacao_Leave
                ' to validate the code and fill its description.
                SendKeys("{TAB}", False)

            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the level against the current organogram and shows its description; an empty field
    ''' leaves without a query, and zero clears the description without an error.
    ''' </summary>
    Sub mskNivelLotacao_Leave()

        Dim snpTabela As DAORecordset

        Try

            If supValidaCampo(mskNivelLotacao) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskNivelLotacao) = False Then
                Exit Sub
            End If

            If Val(mskNivelLotacao.Text) = 0 Then

                mskNivelLotacao.Description = ""
                Exit Sub
            End If

            glbSQL = "SELECT * FROM Nivel WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            glbSQL = glbSQL & " AND cdNivel = " & Val(mskNivelLotacao.Text)


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpTabela) Then
                Exit Sub
            End If

            ' A level not found in this organogram shows a message and returns focus to the field.
            If snpTabela.EOF Then

                supSMsgBox("Nível de Lotação não cadastrada.", 48)
                supVoltaCampo(mskNivelLotacao)
                Exit Sub

            End If

            mskNivelLotacao.Description = snpTabela("dsNivel").Value

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the custom "Seleciona" button to cmdSeleciona_Click; any other event name is ignored.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"

                    Call cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            ' Unlike the other handlers, errors here are shown as a translated message box instead
            ' of going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup on the Texto table; on a pick it fills the code and description and preloads
    ''' LocDsTexto, on cancel it returns focus to the field.
    ''' </summary>
    Sub mskCdTexto_ButtonClick()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Call ConsultaTabela("Texto", "")

            If glbItemSelect <> "" Then
                mskCdTexto.Text = glbItemSelect
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                LocDsTexto = BuscaTexto(mskCdTexto.Text)
            Else
                supVoltaCampo(mskCdTexto)
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Main print routine: validates, picks the employee source table, builds one query per mode,
    ''' then for each employee and each matching concession prints a notice as text or through the
    ''' formatter, and finally finalizes output and removes any work table.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Dim snpPeriodoConcessao As DAORecordset
        Dim snpAquisicao As DAORecordset
        Dim x As Short
        Dim Linha As String = ""
        Dim locLen As Short
        Dim locnrLinhas As Short
        Dim locSQL As String = ""
        Dim locTabela As Object = Nothing

        Try

            ' Cleared on every run so that text-mode runs never carry over an indicator from an
            ' earlier formatter run.
            LoccdIndicadorFuncinal = 0

            Call Critica()

            ' Critica leaves zero here when any check failed, and nothing has been opened yet at
            ' this point.
            If LocOkCriticas = 0 Then Exit Sub

            ' The department text is saved to the INI file before printing so that the next
            ' Form_Load or Limpa restores it.
            modComum.x = gravaIni("COMUNICACAOFERIAS", "TEXTOPARADEPARTAMENTO", VB6SpecialMethods.ByVal6(mskTextoParaDepartamento.Text))

            ' The plain Funcionario table is used unless the selection asks for cedência or função
            ' data or its end month differs from the reference month; in those cases a per-run
            ' work table replaces it.
            locTabela = "Funcionario"

            If dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Or Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Then

                ' Work table name comes from the seconds since midnight as six digits; for example
                ' a Timer value of 3723.4 gives "Work003723".
                locTabela = "Work" & Format6(Timer6(), "000000", 0, 0)

                Call subTabWorkFuncionarioCriacao(locTabela, dadosSelecaoFuncionario, False, False, False)

            End If

            ' An organogram code of 0 means none was chosen, so the principal organogram is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Takes the larger of the totalization level and the page-break level; for example 2
            ' and 3 give 3.
            locnrLinhas = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            If locnrLinhas > 0 Then

                locLen = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locnrLinhas))

            End If

            ' Individual mode: the selection is forced to a single registration and contract, and
            ' the filter mode is set to M before funSQLSelecao builds its filter.
            If optIndividual.Value = True Then

                locSQL = "SELECT NmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdLocal, CdFilial, CdVinculoEmpregaticio, CdTipoFerias, " & _
                              "Funcionario.cdCargo, dsCargo, Lotacao.cdLotacao, Lotacao.dsLotacao "

                ' For organograms above 100, lotação comes from TMPSELECAOMATRICULAQUEBRA through
                ' cdLotacaoQuebra; at 100 or below it is joined through the employee's cdLocal.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locSQL = locSQL & ", cdLotacaoQuebra "
                End If

                locSQL = locSQL & " FROM Pessoa, Funcionario, Cargo, Lotacao "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locSQL = locSQL & " , TMPSELECAOMATRICULAQUEBRA "
                End If

                locSQL = locSQL & " WHERE Cargo.cdCargo = Funcionario.cdCargo"

                locSQL = locSQL & " AND Pessoa.CdPessoa = Funcionario.CdPessoa"

                ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)

                ' The "#######" format drops leading zeros from the registration number.
                LoccdMatricula = Format6(glbCdMatricula, "#######", 0, 0)

                dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = LoccdMatricula
                dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = mskSqContrato.Text

                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"

            Else

                locSQL = "SELECT NmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato, "
                locSQL = locSQL & " Funcionario.CdLocal, CdFilial, CdVinculoEmpregaticio, CdTipoFerias, Funcionario.cdCargo, dsCargo, Lotacao.cdLotacao, Lotacao.dsLotacao "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locSQL = locSQL & ", cdLotacaoQuebra "
                End If

                locSQL = locSQL & " FROM Pessoa, Funcionario, Cargo, Lotacao "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    locSQL = locSQL & " , TMPSELECAOMATRICULAQUEBRA "
                End If

                locSQL = locSQL & " WHERE Pessoa.CdPessoa = Funcionario.CdPessoa"

                locSQL = locSQL & " AND Cargo.cdCargo = Funcionario.cdCargo"

            End If

            locSQL = locSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The work table has to be filled before the query that joins it runs; rows are
                ' kept apart per user by cdUsuario and nrUsuario.
                Call GERATMPSELECAOMATRICULAQUEBRA(locTabela, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then

                locSQL = locSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"

                locSQL = locSQL & " AND sqContratoTMP = Funcionario.sqContrato"

                locSQL = locSQL & " AND cdUsuario =" & glbCdUsuario

                locSQL = locSQL & " AND nrUsuario =" & glbNrUsuario

            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL & " AND   Lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                locSQL = locSQL & " AND   Lotacao.cdLocal = Funcionario.cdLocal"
            End If

            ' Keeps only employees with at least one concession starting in the base month whose
            ' situation is P, F or C; the per-employee query below repeats the same predicate to
            ' fetch those concessions.
            locSQL = locSQL & " AND EXISTS (SELECT 1 FROM PeriodoConcessao "
            locSQL = locSQL & " WHERE CdMatricula = Funcionario.cdMatricula"
            locSQL = locSQL & " AND SqContrato = Funcionario.sqContrato"


            ' For a LocDtBase of 1 March 2005 these lines add "month(...) = 3" and "year(...) =
            ' 2005".
            locSQL = locSQL & " AND month(DtInicioConcessao) = " & Month(CDate(LocDtBase))
            locSQL = locSQL & " AND year(DtInicioConcessao) = " & Year(CDate(LocDtBase))
            locSQL = locSQL & " AND (InSituacaoConcessao ='P'"
            locSQL = locSQL & "  OR InSituacaoConcessao ='F'"
            locSQL = locSQL & "  OR InSituacaoConcessao ='C'))"

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            locSQL = locSQL & funSQLSelecao(locTabela, dadosSelecaoFuncionario)

            locSQL = locSQL & " ORDER BY "

            ' Unchecked sorts by employee name only; checked groups by lotação code first and then
            ' by name.
            If chkClassificaPorLotacao.Value = 0 Then
                locSQL = locSQL & " Pessoa.nmFuncionario "
            Else
                locSQL = locSQL & " Lotacao.cdLotacao, Pessoa.nmFuncionario "
            End If

            ' When a work table is used, the finished SQL text is rewritten to read from it
            ' instead of Funcionario.
            If locTabela <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(locTabela, locSQL)
            End If

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpFuncionario) Then

                Exit Sub

            End If

            ' An empty result jumps to the cleanup label, which closes the recordset and drops any
            ' work table without starting a report.
            If snpFuncionario.RecordCount = 0 Then

                supSMsgBox("Nenhum registro foi selecionado.", 48)
                GoTo TerminoPrograma

            End If

            ' Text mode reloads the body text here, so the code in the field at print time wins
            ' over the one fetched by the lookup button.
            If chkEmiteFormatador.Value = 0 Then
                LocDsTexto = BuscaTexto(Val(mskCdTexto.Text))
            End If


            ' -1 marks that no notice has been printed yet: the first notice goes on the opening
            ' page and each later one starts with supNovaPagina.
            Dim locImpCabec As Short = -1
            If chkEmiteFormatador.Value = 0 Then
                If supInicializaRelatorio(73, "<@" & glbNomeEmpresa & "@>", Nothing) = False Then
                    GoTo TerminoPrograma
                End If
            ElseIf chkEmiteFormatador.Value = 1 Then

                LoccdIndicadorFuncinal = zzzConsultaIndicadorFuncional(9, 1, 49)

                If supInicializaImpressaoFormatacao(9, 1, 0, "", 0, True) = False Then
                    Exit Sub
                End If
            End If
            ' Makes the first formatter document of this run drop its work table and ask for
            ' informed content.
            solicitarInformacoesFormatadorDocumentos = True
            ' Outer loop over employees; the inner loop prints one notice per matching concession.
            Do While snpFuncionario.EOF = False

                ' A cancelled report jumps straight to cleanup, skipping the finalize call.
                If glbRelatorioCancelado Then
                    GoTo TerminoPrograma
                End If

                ' Concessions of this employee starting in the base month with situation P, F or
                ' C, oldest first.
                glbSQL = "SELECT * FROM PeriodoConcessao "

                glbSQL = glbSQL & " WHERE CdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & snpFuncionario("Sqcontrato").Value

                glbSQL = glbSQL & " AND month(DtInicioConcessao) = " & Month(CDate(LocDtBase))
                glbSQL = glbSQL & " AND year(DtInicioConcessao) = " & Year(CDate(LocDtBase))
                glbSQL = glbSQL & " AND (InSituacaoConcessao ='P'"
                glbSQL = glbSQL & "  OR InSituacaoConcessao ='F'"
                glbSQL = glbSQL & "  OR InSituacaoConcessao ='C')"
                glbSQL = glbSQL & " ORDER BY DtInicioConcessao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpPeriodoConcessao) Then

                    snpFuncionario.Close()
                    snpInstalacaoAusenciaFerias.Close()
                    Exit Sub

                End If

                Do While snpPeriodoConcessao.EOF = False

                    ' Acquisition period matched by period number and start date; the date goes in
                    ' as a #mm/dd/yyyy# literal.
                    glbSQL = "SELECT * FROM PeriodoAquisicao WHERE CdMatricula = " & snpFuncionario("cdMatricula").Value & " AND SqContrato = " & snpFuncionario("Sqcontrato").Value & " AND NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value & " AND PeriodoAquisicao.DtInicioPeriodo = #" & Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# ORDER BY nrPeriodo"


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpAquisicao) Then

                        snpFuncionario.Close()
                        snpInstalacaoAusenciaFerias.Close()
                        snpPeriodoConcessao.Close()
                        Exit Sub

                    End If

                    ' Rows for the acquisition's vacation type that turn a number of absences into
                    ' vacation days; VerificaDiasDireito scans these rows.
                    glbSQL = "SELECT * FROM InstalacaoAusenciaFerias WHERE CdTipoFerias = " & snpAquisicao("cdTipoFerias").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpInstalacaoAusenciaFerias) Then

                        snpFuncionario.Close()

                        Exit Sub

                    End If

                    ' In individual mode a missing concession, an undated start or zero granted
                    ' days stops the whole run with a message; in group mode such employees are
                    ' skipped.
                    If optIndividual.Value = True Then

                        If snpPeriodoConcessao.EOF Then

                            supSMsgBox("Funcionário sem Período Férias.", 48)
                            GoTo TerminoPrograma

                        Else

                            If IsDate6(snpPeriodoConcessao("dtInicioConcessao").Value) = False Then
                                supSMsgBox("Falta atualizar férias para o funcionário.", 48)

                                GoTo TerminoPrograma

                            End If

                        End If

                        If snpPeriodoConcessao("NrDiasFeriasConcedidas").Value = 0 Then
                            supSMsgBox("Empregado sem direito de Férias.", 48)
                            GoTo TerminoPrograma
                        End If

                    Else

                        ' Group mode moves on to the next employee instead of warning.
                        If snpPeriodoConcessao.EOF Then GoTo proximoFuncionario

                        If IsDate6(snpPeriodoConcessao("dtInicioConcessao").Value) = False Then
                            GoTo proximoFuncionario

                        End If

                    End If

                    ' Text layout: heading columns, the wrapped body text, absences, vacation
                    ' days, both periods, return date, place and date, then company and employee
                    ' signature blocks.
                    If chkEmiteFormatador.Value = 0 Then
                        If locImpCabec <> 0 Then
                            locImpCabec = 0
                        Else
                            supNovaPagina()
                        End If


                        ' Detail columns are name, blank, registration and contract, blank,
                        ' lotação; for example registration 1234567 with contract 1 prints as
                        ' "123456-7/1".
                        glbColunas(1).dsTexto = snpFuncionario("nmFuncionario").Value

                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value
                        glbColunas(4).dsTexto = " "
                        glbColunas(5).dsTexto = snpFuncionario("DsLotacao").Value

                        supMontaImprimeLinhaDetalhe()

                        ' The position code is zero-padded to four digits, so code 12 prints as
                        ' "0012-".
                        supImprimeLinha("Cargo: " & Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & snpFuncionario("DsCargo").Value, "")


                        'imprime Texto

                        supImprimeLinha(Linha, "")

                        ' Wraps the body text at 80 columns to match the centring width used
                        ' below.
                        supWordWrapString(LocDsTexto, 80, 0, True)

                        supImprimeLinha(" ", "")

                        ' In programmed mode absences are recomputed from the acquisition period:
                        ' NrDiasAusencia counts only when nrDiasPerdeAusencia is positive, and
                        ' NrDiasAfastamento only when nrDiasPerdeAfastamento is positive. For
                        ' example 6 absence days with a positive flag and 10 leave days with a
                        ' zero flag give 6. The result is written to mskNrDiasFalta because the
                        ' lines below read the field.
                        If optProgramadas.Value = True Then

                            Dim locDiasFalta As Short = 0

                            If snpAquisicao("nrDiasPerdeAusencia").Value > 0 Then
                                locDiasFalta = locDiasFalta + snpAquisicao("NrDiasAusencia").Value
                            End If

                            If snpAquisicao("nrDiasPerdeAfastamento").Value > 0 Then
                                locDiasFalta = locDiasFalta + snpAquisicao("NrDiasAfastamento").Value
                            End If

                            mskNrDiasFalta.Text = locDiasFalta


                        End If

                        Linha = "Número de Faltas: " & Str6(Val(mskNrDiasFalta.Text))
                        supImprimeLinha(" ", "")

                        supImprimeLinha(" ", "")

                        ' VerificaDiasDireito turns the absence count into the vacation days the
                        ' employee is entitled to, using the rows of snpInstalacaoAusenciaFerias.
                        Linha = Linha & " - Números de Dias de Férias: " & VerificaDiasDireito(Val(mskNrDiasFalta.Text), Str6(snpPeriodoConcessao("NrDiasFeriasConcedidas").Value))

                        ' CentralizaLinha centres the line within an 80-column width.
                        Linha = CentralizaLinha(Linha, 80)
                        supImprimeLinha(Linha, "")


                        supImprimeLinha(" ", "")

                        Linha = CentralizaLinha("Periodo Aquisitivo", 80)
                        supImprimeLinha(Linha, "")
                        supImprimeLinha(Linha, "")

                        ' The acquisition period starts at dtInicioPeriodo from the concession
                        ' record but ends at dtFimPeriodo from the acquisition record.
                        Linha = "De: " & Format6(Day(snpPeriodoConcessao("dtInicioPeriodo").Value), "00", 0, 0) & " " & MesExtenso(Month(snpPeriodoConcessao("dtInicioPeriodo").Value)) & " de " & Year(snpPeriodoConcessao("dtInicioPeriodo").Value)

                        Linha = Linha & " a " & Format6(Day(snpAquisicao("dtFimPeriodo").Value), "00", 0, 0) & " " & MesExtenso(Month(snpAquisicao("dtFimPeriodo").Value)) & " de " & Year(snpAquisicao("dtFimPeriodo").Value)

                        Linha = CentralizaLinha(Linha, 80)
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(" ", "")


                        Linha = CentralizaLinha("Periodo de Concessao", 80)
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(" ", "")

                        Linha = "De: " & Format6(Day(snpPeriodoConcessao("dtInicioConcessao").Value), "00", 0, 0) & " " & MesExtenso(Month(snpPeriodoConcessao("dtInicioConcessao").Value)) & " de " & Year(snpPeriodoConcessao("dtInicioConcessao").Value)

                        Linha = Linha & " a " & Format6(Day(snpPeriodoConcessao("DtFimConcessao").Value), "00", 0, 0) & " " & MesExtenso(Month(snpPeriodoConcessao("DtFimConcessao").Value)) & " de " & Year(snpPeriodoConcessao("DtFimConcessao").Value)

                        Linha = CentralizaLinha(Linha, 80)
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        ' The return date is the day after the concession ends; for example an end
                        ' of 24/04/2005 gives 25/04/2005.
                        glbParametro = VB6VariantMethods.DateAdd6("d", 1, snpPeriodoConcessao("DtFimConcessao").Value)

                        Linha = "Data de Retorno: " & Format6(Day(glbParametro), "00", 0, 0) & " de " & MesExtenso(Month(glbParametro)) & " de " & Year(glbParametro)

                        Linha = CentralizaLinha(Linha, 80)
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        ' Place-and-date line: the branch city followed by the communication date
                        ' typed on the form.
                        Linha = CidadeFilial(snpFuncionario("cdFilial").Value) & ", " & Format6(Day(mskDtComunicacao.FormattedText), "00", 0, 0) & " de " & MesExtenso(Month(mskDtComunicacao.FormattedText)) & " de " & Year(mskDtComunicacao.FormattedText)

                        Linha = CentralizaLinha(Linha, 80)
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        ' The company signature block is a 35-underscore rule, the company name,
                        ' and the department text, which falls back to "Divisão de Pessoal" when
                        ' left blank.
                        Linha = String6(35, "_")

                        Linha = CentralizaLinha(Linha, 80)
                        supImprimeLinha(Linha, "")
                        Linha = glbNomeEmpresa
                        Linha = CentralizaLinha(Linha, 80)

                        supImprimeLinha(Linha, "")

                        If mskTextoParaDepartamento.Text = "" Then
                            Linha = "Divisão de Pessoal"
                        Else
                            Linha = mskTextoParaDepartamento.Text
                        End If

                        Linha = CentralizaLinha(Linha, 80)

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(" ", "")

                        supImprimeLinha(" ", "")

                        supImprimeLinha(" ", "")

                        supImprimeLinha(" ", "")

                        supImprimeLinha(" ", "")

                        supImprimeLinha(" ", "")

                        ' The receipt block ends with a second signature rule and the employee's
                        ' name.
                        Linha = "Ciente, recebi o original"
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        Linha = String6(35, "_")
                        supImprimeLinha(Linha, "")

                        Linha = snpFuncionario("nmFuncionario").Value
                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        supImprimeLinha(Linha, "")

                        If x = 1 Then
                            supImprimeLinha(Linha, "")
                        End If
                        If x = 1 Then
                            supImprimeLinha(Linha, "")
                        End If

                    Else

                        ' Formatter branch: one document is produced per concession through
                        ' subImprimeFormatador.
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' Group mode starts each document from zero absences before the programmed
                        ' recalculation below.
                        If optIndividual.Value = False Then
                            mskNrDiasFalta.Text = "0"
                        End If

                        If optProgramadas.Value = True Then

                            Dim locDiasFalta As Short = 0

                            If snpAquisicao("nrDiasPerdeAusencia").Value > 0 Then
                                locDiasFalta = locDiasFalta + snpAquisicao("NrDiasAusencia").Value
                            End If

                            If snpAquisicao("nrDiasPerdeAfastamento").Value > 0 Then
                                locDiasFalta = locDiasFalta + snpAquisicao("NrDiasAfastamento").Value
                            End If

                            mskNrDiasFalta.Text = locDiasFalta

                        End If

                        Call subImprimeFormatador()


                    End If

                    ' The per-concession recordsets are closed after advancing, so the next
                    ' iteration opens fresh ones for the next period.
                    snpPeriodoConcessao.MoveNext()

                    snpAquisicao.Close()
                    snpInstalacaoAusenciaFerias.Close()

                Loop

                ' A cancel inside the concession loop also ends the employee loop, and output is
                ' then finalized normally.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                snpPeriodoConcessao.Close()

' Skip target used when a group-mode employee has no usable concession.
proximoFuncionario:
                snpFuncionario.MoveNext()


            Loop

            ' Closes output with the finalizer that matches the initializer chosen before the
            ' loop.
            If chkEmiteFormatador.Value = 1 Then
                supFinalizaImpressaoFormatacao(True)
            Else
                supFinalizaRelatorio(Nothing)
            End If

' Cleanup shared by the normal end, the empty-result case and the early stops; it closes the
' employee recordset and drops any work table.
TerminoPrograma:

            snpFuncionario.Close()

            If locTabela <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(locTabela)
            End If

            ' Restored so the next print run asks for formatter information again.
            solicitarInformacoesFormatadorDocumentos = True

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            solicitarInformacoesFormatadorDocumentos = True
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form but keeps the registration, name, mode and text code; it then resets the
    ''' communication date to today, fills in the organogram's highest level, restores the base date
    ''' from the selection and reloads the department text from the INI file.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Dim locCdMatricula As String = ""
        Dim locNmFuncionario As String = ""
        Dim loccdAtivo As Short
        Dim locContador As Short
        Dim locTexto As String = ""
        Dim snpTabela As DAORecordset

        Try

            locCdMatricula = txtCdMatricula.Text
            locNmFuncionario = txtNmFuncionario.Text
            loccdAtivo = optIndividual.Value

            mskNivelLotacao.Description = ""
            locTexto = mskCdTexto.Text

            Limpa_Campos(Me.Form)

            glbCdAtivo = 0

            txtCdMatricula.Text = locCdMatricula
            txtNmFuncionario.Text = locNmFuncionario
            optIndividual.Value = loccdAtivo
            optProgramadas.Value = locContador
            mskCdTexto.Text = locTexto

            If Val(mskCdTexto.Text) > 0 Then
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            End If

            mskDtComunicacao.Text = DateValue(Now)

            ' Focus goes to the first field that still needs input: the text code, the name or the
            ' registration in individual mode, or the communication date in group mode.
            If optIndividual.Value = True Then

                If txtNmFuncionario.Text = "" Then
                    mskCdTexto.Clear()
                    mskCdTexto.Description = ""
                    supVoltaCampo(mskCdTexto)
                Else
                    If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                        txtNmFuncionario.Clear()
                        txtCdMatricula.Clear()
                        mskSqContrato.Clear()
                        txtNmFuncionario.Enabled = True
                        supVoltaCampo(txtNmFuncionario)

                    Else
                        txtNmFuncionario.Enabled = True
                        txtCdMatricula.Enabled = True
                        supVoltaCampo(txtCdMatricula)
                    End If
                End If

            Else

                optProgramadas.Value = True
                mskCdTexto.Clear()
                mskCdTexto.Description = ""
                supVoltaCampo(mskDtComunicacao)

            End If

            ' The subquery picks MAX(cdNivel) for the organogram, so the level field defaults to
            ' its deepest level.
            glbSQL = "SELECT cdNivel AS MaximoNivel, dsNivel AS Descricao FROM Nivel"

            glbSQL = glbSQL & " WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " AND cdNivel = ("

            glbSQL = glbSQL & " SELECT MAX(cdNivel) FROM Nivel WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpTabela) Then

                Exit Sub

            End If

            If snpTabela.EOF = False Then
                mskNivelLotacao.Text = snpTabela("MaximoNivel").Value
                mskNivelLotacao.Description = snpTabela("descricao").Value
            End If

            snpTabela.Close()


            ' LocDtBase and mskDtBase are rebuilt from dtDe, so a Limpa also discards any base
            ' month typed by hand.
            LocDtBase = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "dd/mm/yyyy", 0, 0)
            mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)

            mskTextoParaDepartamento.Text = LerIni("COMUNICACAOFERIAS", "TEXTOPARADEPARTAMENTO")
            If mskTextoParaDepartamento.Text = "" Then
                mskTextoParaDepartamento.Text = "Divisão de Pessoal"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The dialog flags are set before the dialog opens, turning on cedência, função, date range
    ''' and dismissed-employee options and hiding the other screens.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' After the dialog closes, the chosen start date becomes the base date and the
            ' base-month mask.
            LocDtBase = dadosSelecaoFuncionario.dtDe

            mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the checks in order; the first failure shows a message, moves focus and sets
    ''' LocOkCriticas to False. The date range is always checked, the base month only in programmed
    ''' mode, the registration and contract only in individual mode, and then text, level and
    ''' communication date in one else-if chain.
    ''' </summary>
    Private Sub Critica()


        ' True stored in a Short becomes -1, so the caller's test against zero still tells pass
        ' from fail.
        LocOkCriticas = True

        If CDate6(dadosSelecaoFuncionario.dtDe) > CDate6(dadosSelecaoFuncionario.dtAte) Then
            supSMsgBox("Data (De) não pode ser maior que data (Até).", 48)
            supVoltaCampo(sbbButtonBar)
            GoTo CriticaInvalida
        End If


        If optProgramadas.Value = True Then

            ' Day 1 is prepended because the mask holds only month and year; if FormattedText
            ' reads 03/2005 the test is done on "1/03/2005".
            If Not IsDate6("1" & "/" & mskDtBase.FormattedText) Then
                supSMsgBox("Data Base inválida.", 48)
                supVoltaCampo(mskDtBase)
                GoTo CriticaInvalida
            End If

            LocDtBase = CDate6("1" & "/" & mskDtBase.FormattedText)

            If Not (IsDate6(LocDtBase)) Then
                supSMsgBox("Data inválida.", 48)
                supVoltaCampo(mskDtBase)
                GoTo CriticaInvalida
            End If

        End If

        If optIndividual.Value = True Then

            If txtCdMatricula.Text = "" Then
                supSMsgBox("Falta informar a Matrícula.", 48)
                supVoltaCampo(txtCdMatricula)
                GoTo CriticaInvalida

            End If

            If txtCdMatricula.Text = "0" Then
                supSMsgBox("Falta informar a Matrícula.", 48)
                supVoltaCampo(txtCdMatricula)
                GoTo CriticaInvalida

            End If

            If mskSqContrato.Text = "" Then
                supSMsgBox("Falta informar a Matrícula.", 48)
                supVoltaCampo(mskSqContrato)
                GoTo CriticaInvalida
            End If

            If mskSqContrato.Text = "0" Then
                supSMsgBox("Falta informar a Matrícula.", 48)
                supVoltaCampo(mskSqContrato)
                GoTo CriticaInvalida
            End If

        End If

        ' Only the first failing check in this chain is reported; the Else branch leaves with
        ' LocOkCriticas still nonzero.
        If mskCdTexto.Text = "" And chkEmiteFormatador.Value = 0 Then

            supSMsgBox("Falta informar o Texto.", 48)
            supVoltaCampo(mskCdTexto)

        ElseIf mskCdTexto.Text = "0" Then
            supSMsgBox("Falta informar o Texto.", 48)
            supVoltaCampo(mskCdTexto)

        ElseIf mskNivelLotacao.Text = "" Or mskNivelLotacao.Text = "0" Then
            supSMsgBox("Falta informar o Nível de Lotação.", 48)
            supVoltaCampo(mskNivelLotacao)

        ElseIf Not IsDate6(mskDtComunicacao.FormattedText) Then

            supSMsgBox("Data inválida.", 48)
            supVoltaCampo(mskDtComunicacao)

        Else

            Exit Sub

        End If

CriticaInvalida:
        LocOkCriticas = False

    End Sub

    ''' <summary>
    ''' Looks up the employee's branch, then moves the returned date forward one day at a time while
    ''' the holiday query for that branch finds a row or the date falls on a Saturday or Sunday. For
    ''' example a Saturday that is not a holiday returns the following Monday.
    ''' </summary>
    Private Function DataUtil(ByVal PData, ByVal PMatricula, ByVal PContrato) As String

        Dim snpFeriado As DAORecordset
        Dim locFilial As String

        locFilial = BuscaInformacaoFuncionario(PMatricula, PContrato, "CdFilial")

        DataUtil = PData

        Do

            glbSQL = "SELECT * FROM Feriado WHERE CdFilial = " & locFilial
            glbSQL = glbSQL & " AND DtFeriado =#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpFeriado) = False Then

                GoTo TrataErro

            End If

            If snpFeriado.EOF = False Then
                DataUtil = VB6VariantMethods.DateAdd6("d", 1, DataUtil)
                snpFeriado.Close()
                GoTo proximo
            Else
                snpFeriado.Close()
                If Weekday(CDate(DataUtil)) = vbSunday Or Weekday(CDate(DataUtil)) = vbSaturday Then
                    DataUtil = VB6VariantMethods.DateAdd6("d", 1, DataUtil)
                    GoTo proximo
                End If


            End If

            Exit Do

proximo:
        Loop

        Exit Function

' A failed holiday query reports the error and returns the date reached so far.
TrataErro:
        Call supTrataErro(Err, Nothing)

    End Function

    ''' <summary>
    ''' Builds the employee selection helper and sets the default period to the reference month:
    ''' with a reference date of 01/03/2005, dtAte is one month later minus a day, 31/03/2005.
    ''' </summary>
    Sub Form_Load()

        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Call ajustaPropriedadesPadrao(Me.Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbCdAtivo = 0

            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()

            ' Makes the first Form_Paint clear the form once it is drawn.
            locPrimeiraVez = True

            glbDtRef = LeDataReferencia()

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            mskDtComunicacao.Text = DateValue(Now)

            LocDtFerias = glbDtRef
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
            dadosSelecaoFuncionario.dtDe = glbDtRef
            LocDtBase = Format6(CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)
            mskDtBase.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)

            mskTextoParaDepartamento.Text = LerIni("COMUNICACAOFERIAS", "TEXTOPARADEPARTAMENTO")
            If mskTextoParaDepartamento.Text = "" Then
                mskTextoParaDepartamento.Text = "Divisão de Pessoal"
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one key of the given section to GPDEMON.INI through WritePrivateProfileString.
    ''' </summary>
    Private Function gravaIni(ByRef section As String, ByRef key As String, ByRef palavra As String)

        gravaIni = WritePrivateProfileString(section, key, palavra, "GPDEMON.INI")

    End Function

    ''' <summary>
    ''' Reads a key from GPDEMON.INI into a 255-character buffer of null characters and returns an
    ''' empty string when the key is missing.
    ''' </summary>
    Private Function LerIni(ByRef section As String, _
                       ByRef key As String)

        Dim palavra As String


        Dim Ret As Short


        palavra = String6(255, 0)


        Ret = GetPrivateProfileString(section, key, "", palavra, Len6(palavra), "GPDEMON.INI")

        If Ret = 0 Then

            LerIni = ""

        Else 'extrair apenas o numero de caracteres retornados pela funcao

            ' GetPrivateProfileString returns the number of characters copied, so Left trims the
            ' null padding; for example a stored "RH" gives 2 and returns "RH".
            LerIni = Left(palavra, Ret)

        End If

    End Function

    ''' <summary>
    ''' Releases the employee selection helper created in Form_Load.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        Try

            Call SelecaoFuncionario.Finalize()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The text code is required only in text mode; a filled code is checked by looking up its
    ''' description, and an empty description means the code does not exist.
    ''' </summary>
    Sub mskCdTexto_Leave()

        Try

            If supValidaCampo(mskCdTexto) = False Then

                Exit Sub

            End If

            ' After the required-field message, execution goes on to the empty check below and
            ' leaves.
            If mskCdTexto.Text = "" And chkEmiteFormatador.Value = 0 Then
                mskCdTexto.Description = ""
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                mskCdTexto.Enabled = True
                supVoltaCampo(mskCdTexto)

            End If

            If mskCdTexto.Text = "" Then
                Exit Sub
            End If

            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)

            If mskCdTexto.Description = "" Then

                supSMsgBox("Texto não cadastrado.", 48)
                supVoltaCampo(mskCdTexto)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts only a month and year that form a valid date with day 1, and stores that first day
    ''' in LocDtBase so the print filter follows the new month.
    ''' </summary>
    Sub mskDtBase_Leave()

        Try

            If supValidaCampo(mskDtBase) = False Then
                Exit Sub
            End If

            If Not IsDate6("1" & "/" & mskDtBase.FormattedText) Then
                supSMsgBox("Data inválida.", 48)
                supVoltaCampo(mskDtBase)
                Exit Sub
            Else
                LocDtBase = CDate6("1" & "/" & mskDtBase.FormattedText)

                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the date check, supValidaData is applied to the communication date that is printed in
    ''' the notice.
    ''' </summary>
    Sub mskDtComunicacao_Leave()

        Try

            If supValidaCampo(mskDtComunicacao) = False Then
                Exit Sub
            End If

            If Not IsDate6(mskDtComunicacao.FormattedText) Then
                supSMsgBox("Data inválida.", 48)
                supVoltaCampo(mskDtComunicacao)
                Exit Sub
            Else
                Call supValidaData(mskDtComunicacao, Nothing)

                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub mskNrDiasFalta_Leave()

        Try

            Call supValidaCampo(mskNrDiasFalta)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Individual mode shows the employee frame, grows the form to 5440, disables the group
    ''' selection button, and hides and clears the sort-by-lotação box, which applies only to
    ''' groups.
    ''' </summary>
    Sub optIndividual_Click()

        Try

            If optIndividual.Value = True Then
                frmIndividual.Visible = True
                supFormHeight(Me.Form, 5440)
                sbbButtonBar.Buttons("Seleciona").Enabled = False
                chkClassificaPorLotacao.Visible = False
                chkClassificaPorLotacao.Value = 0

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Programmed mode shrinks the form to 3865, hides the employee frame and brings back the
    ''' selection button and the sort box; the sort box keeps its previous value.
    ''' </summary>
    Sub optProgramadas_Click()

        Try

            If optProgramadas.Value = True Then
                supFormHeight(Me.Form, 3865)
                frmIndividual.Visible = False
                sbbButtonBar.Buttons("Seleciona").Enabled = True
                chkClassificaPorLotacao.Visible = True

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Preloads mskNrDiasFalta for the individually chosen employee from the acquisition period of
    ''' the first concession in the base month, taken in NrPeriodo order and excluding type R
    ''' concessions.
    ''' </summary>
    Private Sub ReabreArquivo()

        Dim snpPeriodoConcessao As DAORecordset
        Dim snpAquisicao As DAORecordset

        If Not IsDate6("01/" & mskDtBase.FormattedText) Then
            supSMsgBox("Informe a Data Base.", 48)
            supVoltaCampo(mskDtBase)

            Exit Sub

        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM PeriodoConcessao "

        glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula

        glbSQL = glbSQL & " AND SqContrato = " & Val(mskSqContrato.Text)

        ' The range covers the whole base month: for 03/2005 it runs from #03/01/2005# to
        ' #03/31/2005#, the upper bound being one month after the first day minus one day.
        glbSQL = glbSQL & " AND DtInicioConcessao between #" & Format6("01/" & mskDtBase.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " AND #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtBase.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"

        ' assim traz concessão que inicia e começa fora do período pesquisado
        ' Exemplo, 25/03/2005 a 24/04/2005

        glbSQL = glbSQL & " AND (InSituacaoConcessao ='P'"
        glbSQL = glbSQL & "  OR  InSituacaoConcessao ='C'"
        glbSQL = glbSQL & "  OR  InSituacaoConcessao ='F')"
        glbSQL = glbSQL & " AND  InTipoConcessao <> 'R'"
        glbSQL = glbSQL & " ORDER BY NrPeriodo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpPeriodoConcessao) Then

            Exit Sub

        End If

        ' No matching concession only warns; the absence field keeps its current value.
        If snpPeriodoConcessao.EOF Then
            supSMsgBox("Empregado sem período de férias.", 48)

        Else

            glbSQL = "SELECT * FROM PeriodoAquisicao "

            glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula

            glbSQL = glbSQL & " AND SqContrato = " & Val(mskSqContrato.Text)

            glbSQL = glbSQL & " AND NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value

            glbSQL = glbSQL & " AND PeriodoAquisicao.DtInicioPeriodo = #" & Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

            glbSQL = glbSQL & " ORDER BY nrPeriodo"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerSnapShot, glbPlataforma, snpAquisicao) Then

                ' A failed acquisition query jumps to the end label, which leaves the routine
                ' without further messages.
                GoTo TrataErro

            End If
            ' Same absence rule as in the print loop: each day count is added only when its
            ' matching loss count is positive.
            Dim locDiasFalta As Short = 0
            If snpAquisicao.EOF = False Then
                If snpAquisicao("nrDiasPerdeAusencia").Value > 0 Then
                    locDiasFalta = locDiasFalta + snpAquisicao("NrDiasAusencia").Value
                End If

                If snpAquisicao("nrDiasPerdeAfastamento").Value > 0 Then
                    locDiasFalta = locDiasFalta + snpAquisicao("NrDiasAfastamento").Value
                End If


                mskNrDiasFalta.Text = locDiasFalta
            End If
            snpAquisicao.Close()


        End If

        snpPeriodoConcessao.Close()

        Screen6.MousePointer = MousePointerConstants.vbDefault

TrataErro:

    End Sub

    ''' <summary>
    ''' Returns the entitled vacation days for an absence count. Zero absences return PDias
    ''' unchanged as text; otherwise it returns QtDiasFerias from the first row whose
    ''' SqAusencia..QtDiasAusencia range holds the count, or an empty string when no row does. For
    ''' example 8 absences and a row covering 6 to 14 give that row's QtDiasFerias.
    ''' </summary>
    Private Function VerificaDiasDireito(ByVal PFalta As Object, ByVal PDias As Short) As String

        VerificaDiasDireito = ""

        If PFalta = 0 Then

            VerificaDiasDireito = Str6(PDias)
            Exit Function

        End If

        ' MoveFirst restarts the scan on each call, so earlier scans of the same recordset do not
        ' affect the result.
        snpInstalacaoAusenciaFerias.MoveFirst()
        Do Until snpInstalacaoAusenciaFerias.EOF

            If CShort(PFalta) >= snpInstalacaoAusenciaFerias("SqAusencia").Value And CShort(PFalta) <= snpInstalacaoAusenciaFerias("QtDiasAusencia").Value Then

                VerificaDiasDireito = snpInstalacaoAusenciaFerias("QtDiasFerias").Value
                Exit Do

            End If

            snpInstalacaoAusenciaFerias.MoveNext()

        Loop

    End Function

    ''' <summary>
    ''' Produces one formatter document for the current employee row: it loads the fd_ globals,
    ''' drops the work tables, may ask for informed content, registers the query parameters, prints,
    ''' then frees the snapshot array.
    ''' </summary>
    Private Sub subImprimeFormatador()

        Try

            ' The repetition count is the total number of employees in the run, not the number of
            ' concessions.
            glbFormataDocumento.nrRepeticoes = snpFuncionario.RecordCount

            If glbRelatorioCancelado Then
                Exit Sub
            End If

            fd_cdMatricula = snpFuncionario("cdMatricula").Value
            fd_sqContrato = snpFuncionario("Sqcontrato").Value
            fd_DataCalculo = dadosSelecaoFuncionario.dtDe
            fd_cdIndicadorFuncional = LoccdIndicadorFuncinal

            ' The result of the drop is ignored, so a table that does not exist does not stop the
            ' document.
            glbSQL = "Drop Table " & "FDWORK57_" & glbCdUsuario

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerExecute, glbPlataforma) Then

            End If

            'apaga tabela
            If solicitarInformacoesFormatadorDocumentos Then
                glbSQL = "Drop Table " & "FDWORK1001" & glbCdUsuario

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.MicrosoftSQLServerExecute, glbPlataforma) Then

                End If
            End If

            ' The informed-content dialog opens only when UtilizaQuery reports true for this
            ' document and this is the first document of the run.
            If UtilizaQuery(9, 1, 0, 1001) And solicitarInformacoesFormatadorDocumentos Then
                Dim frm As clrFDConteudoInformadoSeleciona
                frm = supInicializaFormModal(Of frmFDConteudoInformadoSeleciona, clrFDConteudoInformadoSeleciona)()
                frm.TipoDoc = 9
                frm.NumeroDoc = 1
                frm.SequenciaDoc = 0
                supAbreFormModal(frm, "", True)

            End If

            ' Passes the first day of the base month as mm/dd/yyyy, the same situation filter as
            ' the print query, and an @-joined string of text code, absences, department text and
            ' level; for example text 5, 3 absences, "RH" and level 4 give "5@3@RH@4".
            Call QueryHabilita(9, 1, _
                    snpFuncionario("cdMatricula").Value, _
                    snpFuncionario("Sqcontrato").Value, _
                    Format6("01" & "/" & mskDtBase.FormattedText, "mm/dd/yyyy", 0, 0), _
                    "(InSituacaoConcessao ='P' OR InSituacaoConcessao ='F' OR InSituacaoConcessao ='C')", _
                    CStr(Val(mskCdTexto.Text)) & "@" & CStr(Val(mskNrDiasFalta.Text)) & "@" & _
                                             Trim(mskTextoParaDepartamento.Text) & "@" & _
                                             CStr(Val(mskNivelLotacao.Text)), _
                    False, dadosSelecaoFuncionario, False, -1)

            ' If supCarregaCamposInformativos fails, the routine leaves before printing, so the
            ' flag stays True and the next document asks again.
            If supUtilizaQuery(9999) Then
                If supCarregaCamposInformativos() = False Then
                    Exit Sub
                End If

                Call supProcessaCamposInformativos()
            End If


            Call supProcessaImpressaoFormatacao()

            'Desaloca vetores
            For glbErro = 1 To UBoundGlbMatrizSnapShot
                glbMatrizSnapShot(glbErro).Close()
            Next

            ReDimGlbMatrizSnapShot(0)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' Cleared only after a completed document, so later documents in the same run skip the
            ' dialog and the FDWORK1001 drop.
            solicitarInformacoesFormatadorDocumentos = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the chosen registration, rejects an employee with a non-empty termination date, and
    ''' otherwise calls ReabreArquivo to preload the absence count.
    ''' </summary>
    Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try

            LoccdMatricula = glbCdMatricula

            If BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "DtRescisao") <> "" Then
                supSMsgBox("Empregado demitido.", 48)
                supVoltaCampo(mskNrDiasFalta)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ReabreArquivo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the hosting form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
