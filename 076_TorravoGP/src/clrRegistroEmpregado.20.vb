' Controller behind the employee contract registration form: it declares its event-bound controls,
' prepares the form in Form_Load and provides helpers for person lookup, copy buttons, grid row
' deletion, MatriculaInclusao cleanup and the photo. State moves through shared glb- and
' glf-prefixed variables rather than parameters, so the call order matters. Form_Load must run
' first: it calls Form_Initialize, sizes the arrays behind the grids, fills the combos and sets
' glbCdAtivo and glfcdpessoa to 0, which ConsultaPessoaPorNome reads. The row-deletion helpers
' rely on each grid row number matching its array index.
Option Explicit On

Imports GP.DAO

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador


    Public WithEvents chkin14Sal As SUControls.ISUCheckBox
    Public WithEvents cboinfoCota As SUControls.ISUComboBox
    ''' <summary>
    ''' Reached by index through cmdAtoLegal(n). Form_Load shows or hides indices 0 to 4 from the
    ''' company's inUtilizaAtoLegal flag, so the button with suffix 005 is not set by that loop.
    ''' </summary>
    Public WithEvents cmdAtoLegal_000 As SUControls.ISUCommandButton
    Public WithEvents cmdAtoLegal_001 As SUControls.ISUCommandButton
    Public WithEvents cmdAtoLegal_002 As SUControls.ISUCommandButton
    Public WithEvents cmdAtoLegal_003 As SUControls.ISUCommandButton
    Public WithEvents cmdAtoLegal_005 As SUControls.ISUCommandButton
    ''' <summary>
    ''' On desktop, Form_Load renders this list in bold.
    ''' </summary>
    Public WithEvents lstLotacao As SUControls.ISUListBox
    Public WithEvents cboContrSindical As SUControls.ISUComboBox
    Public WithEvents imgFuncionario2 As SUControls.ISUImage
    ''' <summary>
    ''' Its picture is the fallback CarregarFoto copies into imgFuncionario2 when no path is given
    ''' or loading returns Nothing.
    ''' </summary>
    Public WithEvents ImagemVulto As SUControls.ISUImage
    ''' <summary>
    ''' On desktop, Form_Load enables this only when SSTab1 tab 12 is visible, which requires at
    ''' least one variable registration to have been loaded.
    ''' </summary>
    Public WithEvents SuTabAssist12 As SUControls.SUTabAssist
    Public WithEvents btnAdicionarLocal As SUControls.ISUCommandButton
    ''' <summary>
    ''' Form_Load fills this with "Não" and "Sim", selects "Não" and starts the date mask below
    ''' disabled.
    ''' </summary>
    Public WithEvents cmbAbonoPermancencia As SUControls.ISUComboBox
    Public WithEvents dtaInicioAbonoPermancencia As SUControls.ISUMask
    ''' <summary>
    ''' Form_Load starts this combo and its label disabled.
    ''' </summary>
    Public WithEvents cmbOptanteRemunCargo As SUControls.ISUComboBox
    Public WithEvents lblOptanteRemunCargo As SUControls.ISULabel

    ''' <summary>
    ''' Does nothing unless glbCdAtivo is 0. After Objeto_TxtNmFuncionario runs on the "Registro
    ''' Contrato" form, glbCdPessoa, glbItemSelect and glbCdMatricula are read as its outcome. A
    ''' non-empty selection leads to LeituraPessoa and then either a reset or LerFuncionario. An
    ''' empty selection clears the person and returns focus to the name box.
    ''' </summary>
    Private Sub ConsultaPessoaPorNome()

        If glbCdAtivo = 0 Then
            Objeto_TxtNmFuncionario(Me.Form, 0, "Registro Contrato")
            glfcdpessoa = glbCdPessoa
            If glbItemSelect <> "" Then
                LeituraPessoa()

                ' When glfcdpessoa holds exactly this value after LeituraPessoa, the person and
                ' duplicate flag are reset to 0 and focus goes back to the name, so LerFuncionario
                ' is skipped.
                If glfcdpessoa = 0.99999999 Then
                    glfcdpessoa = 0
                    glbPessoaDuplicada = 0
                    supVoltaCampo(Me.TxtNmFuncionario)
                Else
                    LerFuncionario()
                End If

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                ' Leaving here skips the glfBtClick reset at the end of the method.
                Exit Sub
            End If

            ' No item was selected. Any matricula in glbCdMatricula is kept, and CInt needs it to
            ' be numeric text within Integer range.
            glfcdpessoa = 0
            Me.TxtNmFuncionario.Enabled = True
            supVoltaCampo(Me.TxtNmFuncionario)
            If glbCdMatricula <> "" Then
                glfcdMatricula = CInt(glbCdMatricula)
            Else
                glfcdMatricula = 0
            End If
        End If

        ' A click flag of -1 is cleared to 0 whether or not a lookup happened.
        If glfBtClick = -1 Then glfBtClick = 0
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Reverses DesabilitaBotoesCopia for the same four toolbar buttons and hides the copy panel as
    ''' well.
    ''' </summary>
    Private Sub CopiaHabilitabotoes()
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = True 'habilita o botão Grava
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = True 'habilita o botão Exclui
        Me.sbbButtonBar.Buttons.Item("Copia").Enabled = True 'habilita o botão Copia
        Me.sbbButtonBar.Buttons.Item("Suplementar").Enabled = True 'habilita o botão Suplementar
        Me.panCopia.Visible = False 'oculta o painel de cópia
    End Sub
    ''' <summary>
    ''' Clears the copy target masks before disabling the buttons. The copy panel's visibility is
    ''' left unchanged.
    ''' </summary>
    Private Sub DesabilitaBotoesCopia()
        Me.mskcdMatriculaCopia.Clear()
        Me.mskcdDigitoCopia.Clear()
        Me.msksqContCopia.Clear()
        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Copia").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Suplementar").Enabled = False
    End Sub
    ''' <summary>
    ''' Removes the selected fund row by shifting later elements down one index, then shrinking the
    ''' array by one. Row i is stored at index i and index 0 is unused, so RowIndex 0 means nothing
    ''' is selected and nothing happens. Example: with 3 rows and row 2 selected, index 3 is copied
    ''' to 2, the upper bound drops to 2 and the grid gets Rows = 2.
    ''' </summary>
    Private Sub excluilinha()

        If Me.trgFundoPrevidencia.RowIndex > 0 Then

            ' The loop reads index Rows, so the array's upper bound must be at least the grid's
            ' row count. The counter is the shared glfContador.
            For glfContador = Me.trgFundoPrevidencia.RowIndex + 1 To Me.trgFundoPrevidencia.Rows
                glfFundoPrevidencia(glfContador - 1).campo1 = glfFundoPrevidencia(glfContador).campo1
                glfFundoPrevidencia(glfContador - 1).campo2 = glfFundoPrevidencia(glfContador).campo2
                glfFundoPrevidencia(glfContador - 1).campo3 = glfFundoPrevidencia(glfContador).campo3
                glfFundoPrevidencia(glfContador - 1).campo4 = glfFundoPrevidencia(glfContador).campo4
                glfFundoPrevidencia(glfContador - 1).campo5 = glfFundoPrevidencia(glfContador).campo5
            Next
            ReDim Preserve glfFundoPrevidencia(VBLibrary.VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1) - 1)

            ' An upper bound of 0 means the last real row was removed, so a fresh blank row is
            ' added instead of leaving the grid with zero rows.
            If VBLibrary.VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1) = 0 Then
                IncluiNovaLinha()
            Else
                Me.trgFundoPrevidencia.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfFundoPrevidencia, 1)
                Me.trgFundoPrevidencia.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same shift, shrink and refill rule as excluilinha, applied to locArrayConcurso and
    ''' trgConcurso by copying whole elements.
    ''' </summary>
    Private Sub ExcluilinhaConcurso()

        If Me.trgConcurso.RowIndex > 0 Then

            For I As Short = Me.trgConcurso.RowIndex + 1 To Me.trgConcurso.Rows
                locArrayConcurso(I - 1) = locArrayConcurso(I)
            Next

            ReDim Preserve locArrayConcurso(VBLibrary.VB6ArrayMethods.UBound6(locArrayConcurso, 1) - 1)

            If VBLibrary.VB6ArrayMethods.UBound6(locArrayConcurso, 1) = 0 Then
                IncluiNovaLinhaConcurso()
            Else
                Me.trgConcurso.Rows = VBLibrary.VB6ArrayMethods.UBound6(locArrayConcurso, 1)
                Me.trgConcurso.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same shift, shrink and refill rule as excluilinha, applied to locArrayIndicadorFuncional and
    ''' trgIndicadorFuncional.
    ''' </summary>
    Private Sub ExcluilinhaIndicadorFuncional()

        If Me.trgIndicadorFuncional.RowIndex > 0 Then

            For I As Short = Me.trgIndicadorFuncional.RowIndex + 1 To Me.trgIndicadorFuncional.Rows
                locArrayIndicadorFuncional(I - 1) = locArrayIndicadorFuncional(I)
            Next

            ReDim Preserve locArrayIndicadorFuncional(VBLibrary.VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1) - 1)

            If VBLibrary.VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1) = 0 Then
                IncluiNovaLinhaIndicadorFuncional()
            Else
                Me.trgIndicadorFuncional.Rows = VBLibrary.VB6ArrayMethods.UBound6(locArrayIndicadorFuncional, 1)
                Me.trgIndicadorFuncional.Refresh(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes MatriculaInclusao rows for the current glbCdUsuario. When ExcluirTudo is False, only
    ''' the matricula typed in mskCdMatricula is deleted, and text that does not parse as a Long
    ''' makes the method return without deleting anything.
    ''' </summary>
    Private Sub ExcluiMatriculaInclusao(ByVal ExcluirTudo As Boolean)

        Dim tmpSQL As String
        Dim locCdMatricula As Long

        If ExcluirTudo = False AndAlso Not Long.TryParse(Trim(Me.mskCdMatricula.Text), locCdMatricula) Then
            Exit Sub
        End If

        tmpSQL = ""
        tmpSQL = tmpSQL + "DELETE * " & vbNewLine
        tmpSQL = tmpSQL + "                         FROM MatriculaInclusao " & vbNewLine
        tmpSQL = tmpSQL + "                        WHERE nrUsuario = " & glbCdUsuario & vbNewLine
        ' The matricula filter is formatted with the invariant culture, so the number reaches the
        ' SQL without culture-specific separators.
        tmpSQL = tmpSQL + "                        " & If(ExcluirTudo = False, " AND cdMatricula = " & locCdMatricula.ToString(Globalization.CultureInfo.InvariantCulture), "")

        ' The DELETE is sent through supCreateRecordset. A failure only ends the method; nothing
        ' is reported here.
        If Not supCreateRecordset(tmpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_SNAPSHOT, glbPlataforma) Then
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Everything runs inside one Try, so any exception skips the remaining setup and goes to
    ''' supTrataErro. A failed Empresa read also returns early, leaving later combos, grids and
    ''' flags unset.
    ''' </summary>
    Public Overloads Sub Form_Load() ' faz a carga do Form e de seus componentes
        Try
            MyBase.Form_Initialize()
            Me.funcLocalAdicionalDAO = New FuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)

            ' Bound to the same name, matricula and contract controls and to the "Registro
            ' Contrato" caption that ConsultaPessoaPorNome uses.
            Me.SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.TxtNmFuncionario, Me.mskCdMatricula, Me.mskSqContrato, "Registro Contrato", False)

            ' The add-location button appears only when FileIni.Ler returns a value other than
            ' Nothing for that key.
            Me.btnAdicionarLocal.Visible = FileIni.Ler("PM SANTA MARIA") IsNot Nothing
            Dim locSQL As String
            Dim locI As Short


            glfNomeGPG = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
            If supAmbienteDesktop() = True Then
                Me.Form.Width = 11873
                Me.Form.Height = 9200
                CObj(Me.lstLotacao).FontBold = True
            End If

            ajustaPropriedadesPadrao(Me.Form)
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' A blank first entry is selected, so no situation is chosen by default.
            Me.cboSituacaoFuncional.AddItem("", -1)
            Me.cboSituacaoFuncional.AddItem("Ativo", -1)
            Me.cboSituacaoFuncional.AddItem("Inativo", -1)
            Me.cboSituacaoFuncional.AddItem("Pensionista", -1)
            Me.cboSituacaoFuncional.ListIndex = 0

            Me.cboTpPagamento.AddItem("Mensalista", -1)
            Me.cboTpPagamento.AddItem("Diarista", -1)
            Me.cboTpPagamento.AddItem("Horista", -1)
            Me.cboTpPagamento.AddItem("Tarefa", -1)

            Me.cboContrSindical.AddItem("Não Descontou", -1)
            Me.cboContrSindical.AddItem("Descontou", -1)
            Me.cboContrSindical.AddItem("Não Contribui", -1)

            Me.cboTipoReabilitacao.AddItem("Não Aplicável", -1)
            Me.cboTipoReabilitacao.AddItem("Beneficiário Reabilitado", -1)
            Me.cboTipoReabilitacao.AddItem("Portador de Deficiência Habilitado", -1)

            If supAmbienteDesktop() Then
                ' Screen height is in twips, and dividing by 15 gives pixels at the usual 15 twips
                ' per pixel. Screens at least 768 pixels tall get the wider form.
                If VBLibrary.VB6Methods.Screen6.Height / 15 >= 768 Then
                    Me.Form.Width = 15273
                End If
            End If


            locSQL = "Empresa"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_DYNASET, glbPlataforma, snpEmpresa) Then
                Exit Sub
            End If

            ' Values from the company record are read once here and used later by other routines.
            Me.glfTipoGeracaoFichaRegistro = CStr(snpEmpresa!InFichaRegistro.Value)
            Me.glfNrFichaRegistroEmpresa = CInt(snpEmpresa!NrFichaRegistro.Value)
            ' A stored registration number of 0 is treated as 1.
            If Me.glfNrFichaRegistroEmpresa = 0 Then
                Me.glfNrFichaRegistroEmpresa = 1
            End If

            ' Uses the shared glfContador as its counter. Only button indices 0 to 4 are driven by
            ' inUtilizaAtoLegal.
            For glfContador = 0 To 4
                Me.cmdAtoLegal(glfContador).Visible = CBool(snpEmpresa!inUtilizaAtoLegal.Value)
            Next glfContador

            VerificaTipoProcesso()

            LeituraInstalacaoGeral()
            LeituraInstalacao()

            CarregarFoto("")

            'Definindo os array´s
            ReDim glfFundoPrevidencia(0)
            ' Both arrays start with only index 0, so the grid rows that follow use index 1
            ' upward.
            ReDim glfFundoPrevidenciaAnt(0)

            glbDtRef = LeDataReferencia()
            ' Adding a month and subtracting a day turns a reference date on day 1 into the last
            ' day of that month. Example: day 1 of a 30-day month becomes day 1 of the next month,
            ' then day 30.
            glfDtRef = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)
            glfDtRef = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, glfDtRef)

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            ' Nineteen rows use indices 1 to 19, and index 0 is unused. Each row gets a caption in
            ' campo1, a letter A or N in campo4 and a number in campo5. Some rows also get "-1" in
            ' campo6, and only row 1 gets hint text in campo3.
            ReDim glfBancos(19)

            glfBancos(1).campo1 = "Modalidade de Pagamento:"
            glfBancos(1).campo4 = "A"
            glfBancos(1).campo5 = "1"
            glfBancos(1).campo3 = "B = Crédito Bancário, C = Cheque Pagamento, D = Dinheiro"

            glfBancos(2).campo1 = "Banco Cheque:"
            glfBancos(2).campo4 = "N"
            glfBancos(2).campo5 = "3"
            glfBancos(2).campo6 = "-1"

            glfBancos(3).campo1 = "Agência Cheque:"
            glfBancos(3).campo4 = "N"
            glfBancos(3).campo5 = "5"
            glfBancos(3).campo6 = "-1"

            glfBancos(4).campo1 = "Banco Conta Corr.:"
            glfBancos(4).campo4 = "N"
            glfBancos(4).campo5 = "3"
            glfBancos(4).campo6 = "-1"

            glfBancos(5).campo1 = "Agência Conta Corr.:"
            glfBancos(5).campo4 = "N"
            glfBancos(5).campo5 = "5"
            glfBancos(5).campo6 = "-1"

            glfBancos(6).campo1 = "Número Conta Corr.:"
            glfBancos(6).campo4 = "N"
            glfBancos(6).campo5 = "12"

            glfBancos(7).campo1 = "Dígito Conta Corr.:"
            glfBancos(7).campo4 = "A"
            glfBancos(7).campo5 = "2"

            glfBancos(8).campo1 = "Tipo de Conta Corr.:"
            glfBancos(8).campo4 = "N"
            glfBancos(8).campo5 = "4"
            glfBancos(8).campo6 = "-1"

            glfBancos(9).campo1 = "Banco FGTS:"
            glfBancos(9).campo4 = "N"
            glfBancos(9).campo5 = "3"
            glfBancos(9).campo6 = "-1"

            glfBancos(10).campo1 = "Agência FGTS:"
            glfBancos(10).campo4 = "N"
            glfBancos(10).campo5 = "5"
            glfBancos(10).campo6 = "-1"

            glfBancos(11).campo1 = "Número Conta FGTS:"
            glfBancos(11).campo4 = "N"
            glfBancos(11).campo5 = "12"

            glfBancos(12).campo1 = "Grupo de Pagamento:"
            glfBancos(12).campo4 = "N"
            glfBancos(12).campo5 = "2"

            glfBancos(13).campo1 = "Tipo Conta DOC/OP:"
            glfBancos(13).campo4 = "N"
            glfBancos(13).campo5 = "4"
            glfBancos(13).campo6 = "-1"

            glfBancos(14).campo1 = "Tipo Conta Salário:"
            glfBancos(14).campo4 = "N"
            glfBancos(14).campo5 = "3"
            glfBancos(14).campo6 = "-1"

            glfBancos(15).campo1 = "Banco Cred. Adiant.:"
            glfBancos(15).campo4 = "N"
            glfBancos(15).campo5 = "3"
            glfBancos(15).campo6 = "-1"

            glfBancos(16).campo1 = "Agência Cred. Adiant.:"
            glfBancos(16).campo4 = "N"
            glfBancos(16).campo5 = "5"
            glfBancos(16).campo6 = "-1"

            glfBancos(17).campo1 = "Número Conta Cred. Adiant.:"
            glfBancos(17).campo4 = "N"
            glfBancos(17).campo5 = "12"

            glfBancos(18).campo1 = "Dígito Conta Cred. Adiant.:"
            glfBancos(18).campo4 = "A"
            glfBancos(18).campo5 = "2"

            glfBancos(19).campo1 = "Tipo Conta Cred. Adiant.:"
            glfBancos(19).campo4 = "N"
            glfBancos(19).campo5 = "3"
            glfBancos(19).campo6 = "-1"

            Me.trgBancos.Clear()
            ' The row count must match the 19 filled entries of glfBancos.
            Me.trgBancos.Rows = 19
            Me.trgBancos.ColumnIndex = 2
            supTGPosicionaUltimaLinha(Me.trgBancos)
            Me.trgBancos.Refresh(0)

            Dim nulo(4) As Object

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Resetting these flags after LimpaMatricula leaves glbCdAtivo at 0, so the next name
            ' lookup in ConsultaPessoaPorNome proceeds.
            LimpaMatricula()

            glfcdpessoa = 0
            glbCdAtivo = 0
            glfBtClick = 0
            glfduplicado = False
            glfPassou = False
            glfPossuiAcesso = True

            ' The 14th-salary checkbox is shown only when the InstalacaoGeral value in14Sal is not
            ' "0".
            Me.chkin14Sal.Visible = BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "in14Sal") <> "0"


            ' Columns are numbered from 1 here, so every column of the indicator grid gets
            ' FetchAttributes.
            For locI = 1 To Me.trgIndicadorFuncional.Columns
                Me.trgIndicadorFuncional.Column(locI).FetchAttributes = True
            Next

            'Trecho para centralizar o Form para os ambiente Desktop e não permitir ás soluções internas alterar essa propriedade
            supCentralizaForm(Me.Form)

            IndicadorFuncionalCarga()

            glfMensagemI = False

            glfObjEDUSoftIntegracao = New clsEDUAlteracoesCadastrais
            objCadastroVariavelVisual = New clsCadastroVariavelFuncVisual

            glfExameToxicologicoBLL = New clsExameToxicologicoBLL

            Dim locCadastroVariavel As New clsCadastroVariavel
            objTipoTab = New SULibrary.clsContainer

            ' Tab 12 is shown only when this load returns at least one item.
            objTipoTab = locCadastroVariavel.CarregarCadastrosVariaveis(2)
            locCadastroVariavel = Nothing

            Me.SSTab1.TabVisible(12) = (objTipoTab.Count > 0)

            If supAmbienteDesktop() Then
                Me.SuTabAssist12.Enabled = Me.SSTab1.TabVisible(12)
            End If

            ' Sized by Count, so the array has Count + 1 elements, indices 0 to Count.
            ReDim objCadastrosVariavelVisual(objTipoTab.Count)

            glfPossuiIntegracaoEDUSoft = glfObjEDUSoftIntegracao.PossuiControleAlteracoes()

            OBJeSocialValida.CarregaItensList(Me.cboindAdmissao, "indAdmissao", True)
            OBJeSocialValida.CarregaItensList(Me.cbotpContr, "tpContr", True)
            OBJeSocialValida.CarregaItensList(Me.cbocdNaturezaAtividade, "natAtividade", True)
            OBJeSocialValida.CarregaItensList(Me.cbonatEstagio, "natEstagio", True)
            OBJeSocialValida.CarregaItensList(Me.cbonivEstagio, "nivEstagio", True)
            OBJeSocialValida.CarregaItensList(Me.cboinfoCota, "infoCota", False)

            Me.cmbAbonoPermancencia.AddItem("Não", -1)
            Me.cmbAbonoPermancencia.AddItem("Sim", -1)
            Me.cmbAbonoPermancencia.ListIndex = 0

            Me.cmbPossuiIncapacidade.AddItem("Não", -1)
            Me.cmbPossuiIncapacidade.AddItem("Sim", -1)
            Me.cmbPossuiIncapacidade.ListIndex = 0

            ' These dependent fields start disabled, matching the "Não" defaults set just above.
            Me.mskDtRecIncapacidade.Enabled = False
            Me.lblOptanteRemunCargo.Enabled = False
            Me.cmbOptanteRemunCargo.Enabled = False
            Me.dtaInicioAbonoPermancencia.Enabled = False

            glfIDtpProcesso = OBJeSocialValida.RetornaCampoItemID(OBJeSocialValida.RetornaCampoID("tpProc"), 2)

            CriaGradeMolestia()

            locSQL = "SELECT DT_INICIO, DT_TERMINO" & vbNewLine &
                     "                             , ID_PROCESSO_INSS" & vbNewLine &
                     "                             , ID_PROCESSO_IRRF" & vbNewLine &
                     "                             , ID_PROCESSO_FGTS" & vbNewLine &
                     "                             , '' AS NR_PROCESSO_INSS" & vbNewLine &
                     "                             , '' AS NR_PROCESSO_IRRF" & vbNewLine &
                     "                             , '' AS NR_PROCESSO_FGTS " & vbNewLine &
                     "                        FROM HISTORICOFUNCIONARIOPROCESSO"
            ' Both objects take their field layout from the same SQL, which yields DT_INICIO,
            ' DT_TERMINO, the three process IDs and three empty process-number columns. A blank
            ' lawsuit row is added after that.
            Me.glfProcessoJudicial.LoadFieldsFromSQL(locSQL, glbDatabaseEmpresaODBC, 0)
            Me.glfProJudClone.LoadFieldsFromSQL(locSQL, glbDatabaseEmpresaODBC, 0)
            IncluiNovaLinhatrgProcessoJudicial()

            ' Set last, so the tag is only present when loading reached the end.
            Me.Form.Tag = "#PRIMEIRAVEZ#"

        Catch locExec As Exception
            ' The exception object is not used; Err() is passed to supTrataErro instead.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Maps an index from 0 to 5 to the matching button. Any other value returns Nothing, so
    ''' callers must stay within that range.
    ''' </summary>
    Private Function cmdAtoLegal(ByVal parOpcao As Short) As SUControls.ISUCommandButton
        Select Case parOpcao
            Case 0
                Return Me.cmdAtoLegal_000
            Case 1
                Return Me.cmdAtoLegal_001
            Case 2
                Return Me.cmdAtoLegal_002
            Case 3
                Return Me.cmdAtoLegal_003
            Case 4
                Return Me.cmdAtoLegal_004
            Case 5
                Return Me.cmdAtoLegal_005
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Only acts on desktop. Form_Load calls it with an empty path, so the form starts with
    ''' ImagemVulto's picture, which is also used when LoadPicture6 returns Nothing.
    ''' </summary>
    Private Sub CarregarFoto(Optional ByVal parCaminhoFoto As String = "")

        If supAmbienteDesktop() = True Then

            If String.IsNullOrEmpty(parCaminhoFoto) Then
                CObj(Me.imgFuncionario2).Picture = CObj(Me.ImagemVulto).Picture
            Else
                CObj(Me.imgFuncionario2).Picture = VBLibrary.VB6Methods.LoadPicture6(parCaminhoFoto, Nothing, Nothing, Nothing, Nothing)
                If CObj(Me.imgFuncionario2).Picture Is Nothing Then CObj(Me.imgFuncionario2).Picture = CObj(Me.ImagemVulto).Picture
            End If
        End If

    End Sub


End Class
