' Controller for the dismissal registration screen: loading the form, validating the dismissal
' type, saving and clearing. The save handler runs a chain of checks before it saves anything:
' death data for certain eSocial dismissal motives, a labour process number, overlap with an
' active cession, and the harmful-agent exposure grade. It then hands off to the complementary or
' normal save routine. After the save it shows a toxicology warning, runs the eSocial vacation and
' exclusion steps and clears the form. The members share form-level fields
' (locCdMotivoDesligamentoeSocial, glfIdTipoRescisao, glfExameToxicologicoBLL) and the globals
' glbSQL and snpWork, so Form_Load must have run before any save.
Option Strict Off
Option Explicit On

Imports SULibrary.SUException
Imports SETROS.SEGL0048.RI.MR
Imports LayoutsESocial.BLL

Imports ModAtoLegal.Escalas
Imports ModSEL.BLL



Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Grava()

        ' The stored dismissal date is compared here, before any save routine runs, so the result
        ' reflects the date that existed before this save. It is used at the end to decide whether
        ' an eSocial exclusion must be queued.
        Dim locverificarSeMudouDataRecisao As Boolean
        locverificarSeMudouDataRecisao = verificarSeMudouDataRecisao(CInt(Val(LoccdMatricula)), mskSqContrato.Text, mskDtDesligamento.Text)


        Dim glbSQL_aux As String = ""
        Dim glbSQL_eSocial2399 As String = ""

        Dim locLayout2230 As New Torravo.GP.clseSocialLayoutS2230
        Try
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = vbHourglass
                ' The eSocial motive is looked up again only when a dismissal code is typed.
                ' Otherwise the value left by an earlier save or by Form_Load (zero) is used.
                If Val(mskCdDesligamento.Text) > 0 Then
                    locCdMotivoDesligamentoeSocial = funRetornaCodigoMotivoDesligamentoeSocial(mskCdDesligamento.Text)
                End If
                ' Motives 9 and 10 require the person's death date and death registry number on
                ' PESSOA. When no PESSOA row exists, the check passes silently.
                If locCdMotivoDesligamentoeSocial > 0 And (locCdMotivoDesligamentoeSocial = 9 Or locCdMotivoDesligamentoeSocial = 10) Then
                    glbSQL = "SELECT DtObito, NrRegistroObito FROM PESSOA WHERE CdPessoa = " & glbCdPessoa
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpWork) = False Then
                        Exit Sub
                    End If
                    If snpWork.RecordCount > 0 Then
                        ' Null fields are rejected first. The next test catches values that are
                        ' present but hold an invalid date or a blank registry number.
                        If IsNull(snpWork("DtObito").Value) Or IsNull(snpWork("NrRegistroObito").Value) Then
                            supSMsgBox("Para este Tipo de Desligamento é necessário ter informado a Data de Óbito e o Número do Registro de Óbito, no Registro de Pessoa, Módulo Pessoa.", 48)

                            supVoltaCampo(mskCdDesligamento)
                            snpWork.Close()

                            Exit Sub
                        End If
                        If IsDate6(snpWork.Fields("DtObito").Value) = False Or Trim(snpWork.Fields("NrRegistroObito").Value) = "" Then
                            supSMsgBox("Para este Tipo de Desligamento é necessário ter informado a Data de Óbito e o Número do Registro de Óbito, no Registro de Pessoa, Módulo Pessoa.", 48)

                            supVoltaCampo(mskCdDesligamento)
                            snpWork.Close()

                            Exit Sub
                        End If
                    End If
                    snpWork.Close()
                Else
                    ' Motive 17 requires the labour process number field to be filled in;
                    ' otherwise the save stops here.
                    If locCdMotivoDesligamentoeSocial > 0 And locCdMotivoDesligamentoeSocial = 17 Then
                        If supCampoPreenchido(txtNrProcTrab) = False Then
                            Exit Sub

                        End If
                    End If
                End If

                'data de rescisão estar dentro da data de cedencia.
                glbSQL = "SELECT dtInicio, dtFim FROM HistoricoCedencia"
                ' The cession check matches only rows with incedido = 0 whose period strictly
                ' contains the dismissal date. With a cession from 03/01 to 03/31, a dismissal on
                ' 03/15 is blocked, but one on 03/31 passes because dtFim > date is false.
                glbSQL = glbSQL & "  WHERE cdMatricula = " & Val(LoccdMatricula)
                glbSQL = glbSQL & "    AND sqContrato = " & mskSqContrato.Text
                glbSQL = glbSQL & "    AND incedido = 0"
                ' Dates are written as #MM/dd/yyyy# literals, so the typed dismissal date must
                ' convert with CDate or the Catch below handles the error.
                glbSQL = glbSQL & "    AND dtInicio < " & "#" & Format(CDate(mskDtDesligamento.Text), "MM/dd/yyyy") & "#"
                glbSQL = glbSQL & "    AND dtFim > " & "#" & Format(CDate(mskDtDesligamento.Text), "MM/dd/yyyy") & "#"


                ' If the cession query cannot be opened, the check is skipped and the save
                ' continues.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpWork) Then
                    If snpWork.RecordCount > 0 Then
                        supSMsgBox("Funcionário com Movimento de Cedência no período de " & Format6(snpWork("dtInicio"), "mm/dd/yyyy", 0, 0) & " à " & Format6(snpWork("dtFim"), "mm/dd/yyyy", 0, 0) & ". Para realizar o Registro de Rescisão, é necessário encerrar o Movimento de Cedência.", 48)

                        supVoltaCampo(mskDtDesligamento)
                        snpWork.Close()
                        Exit Sub
                    End If
                End If


                ' This exposure check runs only when eSocial is enabled for employees and the
                ' initial load of S2200 has been sent. The same condition gates the post-save
                ' eSocial steps below.
                If (funHabilitaeSocial("Empregado", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0)) Then

                    ' TraduzBancoDadosINI supplies the name of another database, which is used as
                    ' a three-part prefix (name.dbo.table) to reach the eSocial exposure-grade
                    ' table.
                    glbSQL_aux = TraduzBancoDadosINI(glbCdEmpresa, "GPG")
                    glbSQL_eSocial2399 = "SELECT eGEAN.CD_GRAUEXPOSICAOAGENTENOCIVO as grauExp, F.cdAgenteNocivo as agNocivo"
                    glbSQL_eSocial2399 = glbSQL_eSocial2399 & "  FROM FUNCIONARIO F"
                    glbSQL_eSocial2399 = glbSQL_eSocial2399 & "  LEFT JOIN AGENTENOCIVO AN ON AN.cdAgenteNocivo = F.cdAgenteNocivo"
                    glbSQL_eSocial2399 = glbSQL_eSocial2399 & "  LEFT JOIN " & glbSQL_aux & ".dbo.eSocial_GrauExposicaoAgenteNocivo eGEAN ON eGEAN.CD_GRAUEXPOSICAOAGENTENOCIVO = AN.id_GrauExposicaoAgenteNocivo"
                    glbSQL_eSocial2399 = glbSQL_eSocial2399 & "  WHERE F.cdMatricula = " & Val(LoccdMatricula) & " AND F.sqContrato = " & mskSqContrato.Text

                    If supCreateRecordset(glbSQL_eSocial2399, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpWork) Then
                        ' Because both joins are LEFT JOINs, grauExp is null when the agent has no
                        ' exposure grade and also when the employee has no agent linked.
                        If IsNull(snpWork.Fields("grauExp").Value) Then
                            supSMsgBox("Deve ser informado o 'Grau de Exposição a Agentes Nocivos para o eSocial' para o Agente Nocivo: " & snpWork.Fields("agNocivo").Value, 48)


                            supVoltaCampo(mskDtDesligamento)
                            snpWork.Close()
                            ' Jumping to FimGrava skips the save itself. The toxicology warning,
                            ' the eSocial vacation handling and the form clearing still run.
                            GoTo FimGrava
                        End If
                        snpWork.Close()
                    End If
                End If

                ' Only the complementary and normal rescission types save anything. Any other
                ' value of glfIdTipoRescisao goes straight to FimGrava.
                If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
                    If funGravaRescisaoComplementar() = False Then
                        GoTo FimGrava
                    End If
                ElseIf glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                    If funGravaRescisaoNormal() = False Then
                        GoTo FimGrava
                    Else
                        ' After a successful normal save, a missing vacation-pay parameter flag
                        ' ends the handler at once. The steps after FimGrava are skipped and the
                        ' form keeps its data.
                        If GlfFaltaParametrizacaoVerbasFerias Then
                            Screen6.MousePointer = vbDefault
                            Exit Sub
                        End If
                    End If
                End If

FimGrava:
                ' The toxicology check only warns; it never stops the form from being cleared.
                If glfExameToxicologicoBLL.FaltaExameToxicologico(Val(LoccdMatricula), Val(mskSqContrato.Text), Val(locCargo)) Then
                    supSMsgBox("Matrícula possui cargo que exige Exame Toxicológico para o CAGED, cadastre-o na guia Geral quando disponível.", 48)
                End If

                If (funHabilitaeSocial("Empregado", False) And eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0)) Then

                    ' The time "00:00:00" and the value 15 are passed as fixed arguments along
                    ' with the contract and dismissal date.
                    Call locLayout2230.tratarRecisaoEmFerias(Val(LoccdMatricula), mskSqContrato.Text, "00:00:00", 15, mskDtDesligamento.Text)

                    ' The exclusion is queued only when idTipoRescisao is 1 and the date read
                    ' before saving differed from the one typed. idTipoRescisao is a different
                    ' field from glfIdTipoRescisao.
                    If (idTipoRescisao = 1) And (locverificarSeMudouDataRecisao = True) Then
                        EnviaParaFilaeSocial_ExcluiResc(Val(LoccdMatricula), mskSqContrato.Text, mskDtDesligamento.Text)
                    End If

                End If

                ' The form is cleared after every path that reaches FimGrava, whether the save
                ' succeeded or not.
                supLimpaForm(Form)
            End If

            Screen6.MousePointer = vbDefault
            Exit Sub
        Catch excecao As Exception
            ' The message is built from Err rather than from the caught exception object.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
        ' This line is reached only after the Catch block, because the normal path leaves through
        ' Exit Sub above.
        Screen6.MousePointer = vbDefault
    End Sub

    ''' <summary>
    ''' Returns True only when a HistoricoRescisao row exists for the contract and its dtRescisao
    ''' differs from the typed date. If there is no row or the query fails, it returns False. Under
    ''' Option Strict Off the contract text is converted to Short implicitly, and the date
    ''' comparison is late-bound.
    ''' </summary>
    Private Function verificarSeMudouDataRecisao(cdMatricula As Integer, sqContrato As Short, dtRescisao As String) As Boolean

        Dim Result As Boolean = False
        glbSQL = "select dtrescisao from HistoricoRescisao where cdmatricula = " & cdMatricula & " and sqcontrato = " & CInt(sqContrato)
        Dim snpRes As DAORecordset

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpRes) Then
            If Not snpRes.EOF Then
                If dtRescisao <> snpRes("dtRescisao").Value Then
                    Result = True
                End If
            End If
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Clears the screen in one of two ways: it resets only the complementary-rescission fields, or
    ''' it performs a full reset back to employee selection.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            SuMaskGambiarraReceberFoco.Enabled = True
            locInSaldoSalario.Value = ""
            locInSaldoSalarioAnalitico.Value = ""
            locinFeriasVencidas.Value = ""
            locInFeriasProporcionais.Value = ""
            locIn13Salario.Value = ""
            locIn14Salario.Value = ""
            GlfnrUltimoPeriodoVencido = 0
            mskDtAposentadoria.Clear()
            mskcdTipoAposentadoria.Clear()
            cmdExameTox.Enabled = False
            mskCdDesligamento.Enabled = True


            haDadosCadastrados = False


            ' And binds tighter than Or, so this condition reads as complementary with a disabled
            ' competency field, or complementary with an enabled and filled competency field. A
            ' complementary rescission whose enabled competency field is empty falls to the full
            ' reset below.
            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar And mskdtCompetenciaRescComp.Enabled = False Or
                glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar And mskdtCompetenciaRescComp.Enabled = True And mskdtCompetenciaRescComp.Text <> "" Then
                ' This prepares entry of a new complementary rescission for the same employee.
                ' Grava and Exclui stay disabled, and focus returns to the competency field.
                glfIdTemRescisaoComplementar = False
                glfIdInclusaoNovaComplementar = True
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                mskdtCompetenciaRescComp.Enabled = True
                mskdtPagamentoRescComp.Enabled = True
                chkIdPagamentoMovimentacaoV3.Enabled = True
                mskdtCompetenciaRescComp.Clear()
                mskdtPagamentoRescComp.Clear()
                chkIdPagamentoMovimentacaoV3.Value = 0
                supVoltaCampo(mskdtCompetenciaRescComp)
            Else
                Call TrocaTab(tabRescisao, 0)
                Limpa_form()
                subHabilitaDesabilitaCtrlFrame(Form, fraGuiaGeral, False)
                ' When the employee fields are already enabled, the contract is cleared as well.
                ' Otherwise they are re-enabled and glbCdPessoa is reset, but mskSqContrato is
                ' left as it is.
                If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    supVoltaCampo(txtNmFuncionario)
                Else
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    cmdBotaoConsultaEspecifica.Enabled = True
                    glbCdPessoa = 0
                    supVoltaCampo(txtNmFuncionario)
                End If
                locdtTransfDestino = ""
                locinServicoDestino = ""
            End If
            Screen6.MousePointer = vbDefault
            Exit Sub
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed dismissal code and fills the notice, extra-days and FGTS controls from
    ''' TipoDesligamento. The global glbSQL doubles as the result: it is left as a query string on
    ''' success and set to "erro" on failure, so callers must read it right after this call.
    ''' </summary>
    Private Sub ConsisteCodigo()
        glbSQL = ""
        mskCdDesligamento.Description = ""
        If mskCdDesligamento.Text <> "" Then
            ' An empty description from LeituraTipoDesligamento means the code is not registered.
            ' An empty field also fails, because the description was just reset.
            mskCdDesligamento.Description = LeituraTipoDesligamento(mskCdDesligamento.Text)
        End If

        If mskCdDesligamento.Description = "" Then
            supSMsgBox("Tipo de Desligamento não cadastrado.", 48)
            glbSQL = "erro"
            supVoltaCampo(mskCdDesligamento)
        Else
            glbSQL = "Select * from TipoDesligamento where CdDesligamento = " & Val(mskCdDesligamento.Text)

            ' TipoDesligamento is read from glbDatabase, not from the company database used by the
            ' other queries in this class.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpTipoDesligamento) Then
                If snpTipoDesligamento.EOF = False Then
                    mskCdDesligamento.Description = snpTipoDesligamento("DsDesligamento").Value

                    ' The notice combo is reloaded and preset only when locTemAvisoPrevio is 0.
                    ' The combo is set to index 1 when inAvisoPrevio is "S" and to index 3
                    ' otherwise.
                    If locTemAvisoPrevio = 0 Then
                        subCarregaComboAvisoPrevio()
                        If snpTipoDesligamento("inAvisoPrevio").Value = "S" Then
                            cmbTipoAvisoPrevio.ListIndex = 1
                        Else
                            cmbTipoAvisoPrevio.ListIndex = 3
                        End If
                    End If
                    loccdTipoMediaAvisoPrevio = snpTipoDesligamento("cdTipoMediaAvisoPrevio").Value
                    locnrDiasAvisoPrevio = snpTipoDesligamento("NrDiasAvisoPrevio").Value
                    mskNrDiasAvisoPrevio.Text = locnrDiasAvisoPrevio
                    ' Additional worked days are computed only when the field is empty. They are
                    ' computed when years worked are shown and the notice has more than zero days;
                    ' otherwise they are forced to 0.
                    If Trim(OcxNrDiasAdicTrabalhados.Text) = "" Then
                        If Trim(LblAnosTrabalhados.Caption) <> "" And locnrDiasAvisoPrevio > 0 Then
                            subPreencheDiasAdicTrab()
                        Else
                            OcxNrDiasAdicTrabalhados.Text = "0"
                            LocDiasAdTrabalhados = 0
                        End If
                    End If
                    If cmbTipoAvisoPrevio.ListIndex = 3 Then
                        OcxNrDiasAdicTrabalhados.Text = LocDiasAdTrabalhados
                    End If
                End If

                ' FGTS recollection is offered only when both the dismissal type and the
                ' employment bond's tpFGTS ("E" or "T") allow it. The checkboxes can be edited
                ' only for a normal rescission; a complementary one sees the values but they stay
                ' locked.
                If snpTipoDesligamento("InRecolheGRFP").Value = "S" Then
                    glbParametro = BuscaDescricao("VinculoEmpregaticio", sncFuncionario("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "tpFGTS", "")
                    If glbParametro = "E" Or glbParametro = "T" Then
                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                            chkInRecolheGRFP.Enabled = True
                        End If
                        chkInRecolheGRFP.Value = 1


                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                            chkinFGTSAntGRFP.Enabled = True
                        End If
                        chkinFGTSAntGRFP.Visible = True
                        chkinFGTSAntGRFP.Value = 0
                    Else
                        chkInRecolheGRFP.Enabled = False
                        chkInRecolheGRFP.Value = 0
                        chkinFGTSAntGRFP.Enabled = False
                        chkinFGTSAntGRFP.Visible = False
                        chkinFGTSAntGRFP.Value = 0
                    End If
                Else
                    chkInRecolheGRFP.Enabled = False
                    chkInRecolheGRFP.Value = 0
                    chkinFGTSAntGRFP.Enabled = False
                    chkinFGTSAntGRFP.Visible = False
                    chkinFGTSAntGRFP.Value = 0
                End If

                ' The previous-FGTS option stays visible only for dismissals on days 1 to 7 of the
                ' month. For example, 08 hides it and 07 keeps it.
                If Day(CDate(mskDtDesligamento.FormattedText)) > 7 Then
                    chkinFGTSAntGRFP.Enabled = False
                    chkinFGTSAntGRFP.Visible = False
                    chkinFGTSAntGRFP.Value = 0
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills locContainerCAGEDAposentadoria with eleven CD_CAGED values, 70 through 80, one row per
    ''' Insert. Form_Load calls it before any save.
    ''' </summary>
    Private Sub SetarContainerCAGEDAposentadoria()

        locContainerCAGEDAposentadoria = New clsContainer
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 70
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 71
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 72
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 73
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 74
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 75
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 76
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 77
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 78
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 79
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 80

    End Sub

    Public Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ' The screen refuses to open while the rescission calculation form is open.
            ' BeginInvoke queues the Close, so the form closes after Form_Load returns instead of
            ' in the middle of loading.
            If FormularioAberto(Of frmCalculoRescisao)() IsNot Nothing Then
                supSMsgBox("É necessário fechar a funcionalidade Cálculo da Rescisão.", 48)
                If supAmbienteDesktop() Then
                    Form.BeginInvoke(Sub()
                                         Form.Close()
                                     End Sub)
                End If
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            SetarContainerCAGEDAposentadoria()
            Screen6.MousePointer = vbHourglass

            glfExameToxicologicoBLL = New clsExameToxicologicoBLL()


            'Carrega aqui para nao ficar navegando na base toda hora,
            glbSQL = "InstalacaoRescisao"
            ' The installation recordsets are opened once and kept in form fields for reuse. Any
            ' open failure ends the load early.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, SnpInstalacaoRescisao) = False Then Exit Sub
            If SnpInstalacaoRescisao.EOF = True Then
                ' With no InstalacaoRescisao row, a Ctrl+F4 keystroke is sent to close the window.
                SendKeys("^{F4}", False)
            End If

            glbSQL = "Instalacao13Salario"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, SnpInstalacao13Salario) = False Then Exit Sub

            glbSQL = "Instalacao14Salario"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpInstalacao14s) = False Then Exit Sub

            If supAmbienteDesktop() Then
                Form.Top = 1
                Form.Left = 1
            End If

            ajustaPropriedadesPadrao(Form)

            subconfiguraControles()

            ' The tab caption array is sized 4 or 5 depending on whether the 14th salary is in
            ' use. Index 0 is left unused, and captions start at 1.
            If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "in14Sal") = "0" Then
                ReDim locTabItens(4)
                cmd_4.Enabled = False
                locUsa14Sal = 0
            Else
                ReDim locTabItens(5)
                cmd_4.Enabled = True
                locUsa14Sal = True
            End If


            locTabItens(1) = "Ge&ral"
            locTabItens(2) = "Férias &Vencidas"
            locTabItens(3) = "Férias &Proporcionais"
            locTabItens(4) = "&13º Salário"
            ' Slot 5 exists only when the array was sized for the 14th salary tab.
            If UBound6(locTabItens, 1) = 5 Then
                locTabItens(5) = "1&4º Salário"
            End If

            glcRegistroResc = True

            glbSQL = "Select * from Empresa"
            ' No recordset variable is passed here, and the result is then read from glbSnapShot.
            ' The Ato Legal button is shown according to the company's inUtilizaAtoLegal.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForwardOnly, glbPlataforma) = False Then Exit Sub
            cmdAtoLegal_000.Visible = glbSnapShot("inUtilizaAtoLegal").Value
            glbSnapShot.Close()

            CboTipoCOntrato.Clear()
            ' The contract-type combo is filled with three entries at positions 0 to 2.
            CboTipoCOntrato.AddItem("1 - Prazo Indeterminado", 0)
            CboTipoCOntrato.AddItem("2 - Prazo Determinado COM Direito Recíproco de Rescisão Antecipada", 1)
            CboTipoCOntrato.AddItem("3 - Prazo Determinado SEM Direito Recíproco de Rescisão Antecipada", 2)

            Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, "0", False, True)

            ' The eSocial motive is reset so the first save does not inherit a value from an
            ' earlier session of the screen.
            locCdMotivoDesligamentoeSocial = 0


            txtNrProcTrab.Enabled = False

            glfIdPrimeiraVez = True
            Screen6.MousePointer = vbDefault
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
