' Runs the screen for recording employee absence movements. An employee is picked by typing or
' through a lookup on the company database; leaving the expired-absences checkbox then loads that
' employee's absence history into the grid and checks whether payroll calculation is closed.
' Lookups share the global query settings of modSULIB: each handler fills them, calls
' supConsultaTabela, then reads glbItemSelect. Form_Load must run first, because it builds the
' employee selector, reads company data and sizes the grid. It also loads the maternity-leave
' lookup data.
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.Enums
Imports GARMETIX.GP.Utils
Imports ComboBox = System.Windows.Forms.ComboBox
Imports System.Linq
Imports LayoutsESocial
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAfastamento : Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Company data loaded at form load; its inUtilizaAtoLegal flag decides whether grid column 8
    ''' is shown.
    ''' </summary>
    Dim empresa As EmpresaModel
    ''' <summary>
    ''' Backing field for the ESocialValida property; stays Nothing until that property is first
    ''' read.
    ''' </summary>
    Dim ESocialValidaLazyLoading As clseSocialValida

    Dim condicaoMensagem As Boolean
    Dim exibirMensagem As Boolean
    Dim exibirMensagem2 As Boolean

    ' -----------------------------------
    ' Campo para filtrar motivos de afastamentos que prorrogam a licença maternidade.
    ' -----------------------------------
    Dim codigoMotivoAfastamentoLicencaMaternidade As Integer

    Dim lstNaturezaJuridicaAdmPublica As List(Of EnumNaturezaJuridica)
    '   TRIGGER TCE
    '   TRIGGER TCE

    Private idxLinhaAnterior As Integer

    Private verificarDescricaoObservacao As Boolean
    Private verificarDescricaoObservacao2 As Boolean


    Private locIdxColunaCargoRemun As String
    Private locIdxColunaCNPJMandatoEletivo As String

    Public WithEvents chkAfastVencidos As SUControls.ISUCheckBox
    Public WithEvents mskcdTexto As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents trgMovimento As SUControls.ISUGrid
    Public WithEvents txtdsTexto As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    '   Propriedade para informar se vai utilizar ato legal para pensionista (CID)
    Private _UtilizarAtoCID As Boolean
    ''' <summary>
    ''' Read by Form_Load to show grid column 7 and to choose the help context, so it has to be set
    ''' before the form loads; changing it later has no effect on the grid.
    ''' </summary>
    Public Property UtilizarAtoCID() As Boolean
        Get
            Return _UtilizarAtoCID
        End Get
        Set(value As Boolean)
            _UtilizarAtoCID = value
        End Set
    End Property

    ''' <summary>
    ''' Lazy accessor: builds a clseSocialValida on first read and returns that same instance
    ''' afterwards, unless the setter replaces it.
    ''' </summary>
    Private Property ESocialValida As clseSocialValida
        Get
            If ESocialValidaLazyLoading Is Nothing Then ESocialValidaLazyLoading = New clseSocialValida
            Return ESocialValidaLazyLoading
        End Get
        Set(value As clseSocialValida)
            ESocialValidaLazyLoading = value
        End Set
    End Property

    ''' <summary>
    ''' Flags earlier absences that count as a recurrence of the selected one, so they are marked as
    ''' having produced a benefit. Only closed records (valid end date) with the same motive and the
    ''' same CID qualify. A blank CID counts as "0", matching the default argument, and the
    ''' comparison ignores case. Example: with nrDiasReincidenciaAfast = 60 and the selected absence
    ''' starting on day D, a record starting on D-59 is flagged but one starting on D-60 is not.
    ''' </summary>
    Public Sub CarregaAfastamentoO3P3Grid(nrDiasReincidenciaAfast As Integer, Optional cid As String = "0")
        Dim afastamentos As List(Of HistoricoMovimentoAfastamentoViewModel) = historicoAfastamentos.NotDeletedObjects()
        For Each historico As HistoricoMovimentoAfastamentoViewModel In afastamentos
            If historico.CdMotivoAfastamento = historicoAfastamentoSelecionado.CdMotivoAfastamento AndAlso historico.DtFimAfastamento.IsValid() Then
                If If(String.IsNullOrWhiteSpace(historico.CdCID), "0", historico.CdCID).ToUpper() = cid.ToUpper() Then
                    If historico.DtInicioAfastamento > historicoAfastamentoSelecionado.DtInicioAfastamento.AddDays(-nrDiasReincidenciaAfast) Then
                        historico.InGerouBeneficio = True
                        ' Grid rows are 1-based, so the list index is shifted by one to redraw the
                        ' matching row.
                        trgMovimento.Refresh(afastamentos.IndexOf(historico) + 1)
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub chkAfastVencidos_Leave()
        Try
            ' Skips loading when focus is moving to the lookup button or to an employee
            ' identification field, so the user can still change the employee. It also stops when
            ' the field or the selected employee fails validation.
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica OrElse
               Form.ActiveControl6 Is txtCdMatricula OrElse
               Form.ActiveControl6 Is mskSqContrato OrElse
               Form.ActiveControl6 Is txtNmFuncionario OrElse
               Not modSULIB.supValidaCampo(chkAfastVencidos) OrElse
               Not ValidarFuncionarioSelecionado() Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
            VB6Methods.DoEvents6()
            ' History is loaded before fields are disabled and before the closed-calculation
            ' check, so the grid is already filled when the warning appears.
            CarregarHistoricoAfastamentos()
            DesabilitarCampos()
            ' A non-zero result is treated as a closed calculation. The flag is set, and the user
            ' is warned that only movements with a validity other than the current payroll can be
            ' maintained.
            If modGPLIB.VerificaCalculoFechado(0, 9) <> 0 Then
                calculoFechado = True
                modSULIB.supSMsgBox(modComum.glbParametro, 48)
                VB6Methods.MsgBox6("Permite manutenção de movimentos com validade diferente ao da folha atual!", MsgBoxStyle.Exclamation, Nothing)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Opens the absence-history lookup on the company database. The button is disabled while the
    ''' lookup runs so it cannot be opened twice.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            CmdBotaoConsultaEspecifica.Enabled = False
            modSULIB.glbNomeDatabase = String.Empty
            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            modSULIB.glbTituloConsulta = "Movimento de Afastamentos"
            modSULIB.glbNomeTabela = "HistoricoAfastamento"
            modSULIB.glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][DtInicioAfastamento][CdMotivoAfastamento][DsAfastamento]"
            modSULIB.glbNomeColunas = "[Nome] [Matr.] [Contr.] [Data Início] [Cód.] [Descrição] "
            modSULIB.glbTamanhoColunas = "30 9 5 12 6 30"
            ' Return fields are read back in this order: supRetiraRetorno takes cdMatricula, then
            ' sqContrato, and what is left in glbItemSelect is used as cdPessoa.
            modSULIB.glbRetorno = "cdmatricula sqContrato cdPessoa"
            modSULIB.glbSQL = vbCrLf &
                "SELECT" & vbCrLf &
                "    HistoricoAfastamento.cdMatricula," & vbCrLf &
                "    HistoricoAfastamento.sqContrato," & vbCrLf &
                "    HistoricoAfastamento.DtInicioAfastamento," & vbCrLf &
                "    HistoricoAfastamento.CdMotivoAfastamento," & vbCrLf &
                "    Pessoa.cdPessoa," & vbCrLf &
                "    Pessoa.nmFuncionario," & vbCrLf &
                "    MotivoAfastamento.dsAfastamento" & vbCrLf &
                "FROM HistoricoAfastamento" & vbCrLf &
                "  INNER JOIN MotivoAfastamento ON MotivoAfastamento.cdAfastamento = HistoricoAfastamento.CdMotivoAfastamento" & vbCrLf &
                "  INNER JOIN Funcionario ON Funcionario.cdMatricula = HistoricoAfastamento.cdMatricula" & vbCrLf &
                "                        AND Funcionario.sqContrato = HistoricoAfastamento.sqContrato" & vbCrLf &
                "  INNER JOIN Pessoa ON Pessoa.cdPessoa = Funcionario.cdPessoa" & vbCrLf &
                "ORDER BY dtInicioAfastamento DESC"
            modSULIB.supConsultaTabela("", Nothing)
            CmdBotaoConsultaEspecifica.Enabled = True

            If modSULIB.glbItemSelect <> String.Empty Then
                Dim cdMatricula As String = modSULIB.supRetiraRetorno()
                Dim sqContrato As Short = CShort(modSULIB.supRetiraRetorno())
                Dim cdPessoa As VB6Variant = modSULIB.glbItemSelect
                ' Loading through the selector fills the name, registration and contract fields
                ' from the chosen row.
                SelecaoFuncionario.CarregarFuncionario(CInt(cdPessoa), cdMatricula, sqContrato)
            Else
                modSULIB.supVoltaCampo(txtCdMatricula)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Applies only to employees whose contract regime is not Celetista; for Celetista nothing
    ''' changes. Columns 22 and 23 become editable only when the eSocial motive switches between 1
    ''' and 3 in either direction, and then the previous motive is stored. In any other case both
    ''' columns and the related judicial-process fields are cleared. Example: 1 to 3 keeps them
    ''' editable; 1 to 2 clears them and resets IdMotAfasteSocialAnt to 0.
    ''' </summary>
    Public Sub ESocialRetificacao2230(motivoAfastamentoeSocialAnterior As Integer, motivoAfastamentoeSocialNovo As Integer)
        If funcionarioSelecionado.TpRegimeContrato <> TipoRegimeContrato.Celetista Then
            trgMovimento.Column(22).Editable = False
            trgMovimento.Column(23).Editable = False
            If (motivoAfastamentoeSocialAnterior = 1 And motivoAfastamentoeSocialNovo = 3) OrElse (motivoAfastamentoeSocialAnterior = 3 And motivoAfastamentoeSocialNovo = 1) Then
                historicoAfastamentoSelecionado.IdMotAfasteSocialAnt = motivoAfastamentoeSocialAnterior
                trgMovimento.Column(22).Editable = True
                trgMovimento.Column(23).Editable = True
            End If
            If Not trgMovimento.Column(23).Editable Then
                trgMovimento.ColumnText(22) = String.Empty
                trgMovimento.ColumnText(23) = String.Empty
                historicoAfastamentoSelecionado.TpProcessoJudBeneficio = 0
                historicoAfastamentoSelecionado.NrProcessoJudBeneficio = String.Empty
                historicoAfastamentoSelecionado.IdMotAfasteSocialAnt = 0
                historicoAfastamentoSelecionado.NrProcJudBeneficio = String.Empty
            End If
        End If
    End Sub

    Public Sub Form_Activate()
        VB6Methods.DoEvents6()
        Try
            ' When opened from the individual legal-act flow, this form is disabled and focus goes
            ' back to the legal-act form. Errors here are ignored.
            If modATOLEGAL.glbFrmMovimentoLegalIndividual Then
                Form.Enabled = False
                GPForms.frmCadastraAtoLegal.SetFocus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Form_Initialize_VB6()
        Try
            ' Sets up the TCE trigger factory; Form_Load calls this before
            ' locFactoryTriggerTCE.Init(Form).
            FactoryTriggerTCE_Initialize()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Dim difLargura As Integer
        Dim difAltura As Integer
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Form_Initialize_VB6()
            ' The selector is bound to the name, registration and contract fields before anything
            ' else reads the selected employee.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            ' Must run before column 8 visibility is set, since that reads empresa.
            CarregarInformacoesEmpresa()
            InicializarContainerObservacoes()
            Dim instalacaoGps As InstalacaoGpsModel
            locFactoryTriggerTCE.Init(Form)
            modGPLIB.ajustaPropriedadesPadrao(Form)
            trgMovimento.ColumnVisible(9) = False
            ' Every grid column fetches attributes, not only the ones configured below.
            trgMovimento.Column.OfType(Of SUControls.SUGridColumn)().ToList().ForEach(Sub(col) col.FetchAttributes = True)

            If modSULIB.supAmbienteDesktop() Then
                ' The left gap plus the right gap is measured before maximizing, then used to
                ' resize the grid so its margins stay the same. Example: grid Left 100, Width 800,
                ' form Width 1000 gives 200; if the maximized form is 1600 wide, the grid becomes
                ' 1400 wide.
                difLargura = CObj(trgMovimento).Left + (CObj(Form).Width - (CObj(trgMovimento).Left + CObj(trgMovimento).Width))
                difAltura = CObj(trgMovimento).Top + (CObj(Form).Height - (CObj(trgMovimento).Top + CObj(trgMovimento).Height))
            End If
            modRotinasForms.MaximizaForm(Form)
            If modSULIB.supAmbienteDesktop() Then
                CObj(trgMovimento).Width = CObj(Form).Width - difLargura
                CObj(trgMovimento).Height = CObj(Form).Height - difAltura
            End If

            trgMovimento.Column(1).HelpButton = True
            trgMovimento.Column(3).HelpButton = True
            trgMovimento.Column(12).HelpButton = True
            trgMovimento.Column(20).HelpButton = True
            trgMovimento.Column(21).HelpButton = True

            ' On desktop the help context is set only when the form caption is "CID"; outside
            ' desktop it is always set while UtilizarAtoCID is true.
            If UtilizarAtoCID Then
                If modSULIB.supAmbienteDesktop() Then
                    If Form.Text = "CID" Then
                        CObj(Form).HelpContextID = 180000
                    End If
                Else
                    CObj(Form).HelpContextID = 852000
                End If
            End If

            trgMovimento.ColumnVisible(7) = UtilizarAtoCID
            trgMovimento.ColumnVisible(8) = empresa.inUtilizaAtoLegal
            CarregarOpcoesColuna("tpAcidTransito", 16)
            CarregarOpcoesColuna("IdeOC", 18)
            modESCALA.Calendario_A0_GeraEscala(modComum.glbDtRef, 0, 0, CStr(0), False, True)
            modGPLIB.glbCdAtivo = 0

            ' If no installation record is returned, the maternity-leave motive code keeps its
            ' default of 0.
            instalacaoGps = instalacaoGpsDao.ObterVerbaLicencaMaternidade()
            If instalacaoGps IsNot Nothing Then
                codigoMotivoAfastamentoLicencaMaternidade = motivoAfastamentoIntervaloDao.ObterCodigoMotivoAfastamentoLicencaMaternidade(instalacaoGps.CdVerba)
            End If
            motivosAfastamentosProrrogamLicencaMaternidade = motivoAfastamentoDao.ProrrogamLicencaMaternidade()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' Only the first paint after loading clears the form; the flag is reset so later
            ' repaints keep what the user typed.
            If carregandoForm Then
                carregandoForm = False
                modSULIB.supLimpaForm(Form)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Releases the observations container and finalizes the employee selector when the
            ' form closes.
            containerObservacoes = Nothing
            SelecaoFuncionario.Finalize()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Text lookup. Unlike the absence lookup, it connects to the general database rather than the
    ''' company database.
    ''' </summary>
    Public Sub mskcdTexto_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            modSULIB.glbTituloConsulta = "Texto"
            modSULIB.glbNomeDatabase = String.Empty
            modSUSQL.glbConnect = modSUSQL.glbDataBaseODBC.Connect
            modSULIB.glbNomeTabela = "Texto"
            modSULIB.glbCampo = "[cdTexto][NmTexto]"
            modSULIB.glbNomeColunas = "[Código] [Nome]"
            modSULIB.glbRetorno = "cdTexto"
            modSULIB.glbSQL = vbCrLf &
                "SELECT" & vbCrLf &
                "    cdTexto, " & vbCrLf &
                "    NmTexto" & vbCrLf &
                "FROM Texto" & vbCrLf &
                "ORDER BY cdTexto"
            modSULIB.supConsultaTabela("", Nothing)

            ' Cancelling the lookup returns focus to the code field and skips loading the text.
            If modSULIB.glbItemSelect <> String.Empty Then
                mskcdTexto.Text = CStr(modSULIB.glbItemSelect)
            Else
                modSULIB.supVoltaCampo(mskcdTexto)
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(mskcdTexto.Text) Then
                modSULIB.supVoltaCampo(mskcdTexto)
            Else
                ' After a code is chosen, its text is loaded and focus moves to the description
                ' field.
                CarregarTexto()
                modSULIB.supVoltaCampo(txtdsTexto)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Loads the text for a typed code, but only after the field passes validation.
    ''' </summary>
    Public Sub mskcdTexto_Leave()
        Try
            If Not modSULIB.supValidaCampo(mskcdTexto) Then
                Exit Sub
            End If
            CarregarTexto()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
