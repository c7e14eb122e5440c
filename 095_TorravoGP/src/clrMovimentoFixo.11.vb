' Sets up and tears down a form for fixed payroll entries per employee, with its grids, edit
' controls and checkboxes. Form_Load prepares controls and grids, reads company and installation
' flags, fixes the reference-month date range, builds the observations container and creates a
' temporary table whose name it keeps in locNomeTabela. Form_Paint clears the form once, on the
' first paint after Form_Load sets locPrimeiraVez. Form_Unload closes the data-control snapshot,
' calls TabelaTempDestroi and finalizes the employee selection helper made in Form_Load.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.DAO
Imports SUControls.SUConstantes
Imports VBLibrary.VB6
Imports SULibrary.modSUSQL
Imports GP.DAO.AcessoBanco
Imports SULibrary
Imports VBLibrary.VBRUN
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

#Region "Definição Variáveis Form"

    ''' <summary>
    ''' WithEvents lets this controller handle events raised by these form controls.
    ''' </summary>
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents mskdtInicioMovto As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents pnlImprime As SUControls.ISUPictureBox
    Public WithEvents LabelPessoa_053 As SUControls.ISULabel
    Public WithEvents fraGera As SUControls.ISUFrame

#End Region

#Region "Métodos Controlador"


#Region "Métodos Form"

#Region "Events Super"

#End Region

#Region "Form_Load"

    Public Sub Form_Load()
        Try
            ' The selection helper gets the name, registration and contract fields, so Form_Unload
            ' must finalize it.
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "Movimento Fixo", False)
            esocialHabilitado = funHabilitaeSocial("SEMTAGESOCIAL", False)
            If supAmbienteDesktop() Then
                pnlImprime.BackColor = SystemColors.Control
            End If
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Form_Paint reads this flag to run supLimpaForm only on the first paint.
            locPrimeiraVez = True

            ' Val turns the company's inUtilizaAtoLegal text into a number, so an empty or missing
            ' value reads as zero.
            locUtilizaAtoLegal = Val(modComum.BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inUtilizaAtoLegal", ""))
            MaximizaForm(Me.Form)
            ajustaPropriedadesPadrao(Me.Form)


            ' Later assignments overwrite earlier ones: mskcdVerba ends at txtNmFuncionario's top,
            ' mskdtInicioMovto at txtValor's top moved right by its own width, and txtValor at
            ' mskcdVerba's left.
            If supAmbienteDesktop() Then
                mskcdVerba.Top = LabelPessoa_053.Top
                mskcdVerba.Top = txtNmFuncionario.Top
                mskdtInicioMovto.Top = mskDtInicioValidade.Top
                mskdtInicioMovto.Top = txtValor.Top
                mskdtInicioMovto.Top = txtValor.Top

                mskdtInicioMovto.Left = mskdtInicioMovto.Left + mskdtInicioMovto.Width
                mskcdVerba.Top = txtNmFuncionario.Top
                txtValor.Left = mskcdVerba.Left
                txtValor.Left = mskcdVerba.Left
            End If

            mskcdVerba.Visible = False
            txtValor.Visible = False
            mskDtInicioValidade.Visible = False
            msknrOcorrencia.Visible = False
            cboSituacao.Visible = False
            lbSituacao.Visible = False
            mskdtInicioMovto.Visible = False

            ' Index 0 is a blank entry, so the coded situations take indexes 1 to 8.
            cboSituacao.AddItem("", 0)
            cboSituacao.AddItem("A = Aniversário", 1)
            cboSituacao.AddItem("B = Aniv.Prop.1º Ano", 2)
            cboSituacao.AddItem("E = Empréstimo", 3)
            cboSituacao.AddItem("F = Faixa Salarial", 4)
            cboSituacao.AddItem("I = Informado", 5)
            cboSituacao.AddItem("N = Normal", 6)
            cboSituacao.AddItem("S = Suspenso", 7)
            cboSituacao.AddItem("V = Aniv.Admissão", 8)

            LerMotivoEvolucaoSalarial()

            ' The hidden start-of-movement field holds only month and year of the reference date.
            mskdtInicioMovto.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            Dim locColumn As Short


            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = False
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnVisible(10) = True
            trgMovimento.ColumnVisible(11) = True
            trgMovimento.ColumnVisible(12) = True
            trgMovimento.ColumnVisible(13) = True
            trgMovimento.ColumnVisible(14) = True
            ' Column 16 is hidden when the company flag reads as zero, since Not 0 is true.
            If Not locUtilizaAtoLegal Then
                trgMovimento.ColumnVisible(16) = False
            End If
            trgDataControl.ColumnVisible(15) = False


            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226

            trgMovimento.Column(1).HelpButton = True
            trgMovimento.Column(2).HelpButton = True
            trgMovimento.Column(5).HelpButton = True


            ' FetchAttributes is turned on for every column of both grids, counted from 1 up to
            ' Columns.
            For locColumn = 1 To trgMovimento.Columns
                trgMovimento.Column(locColumn).FetchAttributes = True
            Next locColumn

            For locColumn = 1 To trgDataControl.Columns
                trgDataControl.Column(locColumn).FetchAttributes = True
            Next locColumn


            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            chkValor.Enabled = False
            chkOcorrencia.Enabled = False
            chkSituacao.Enabled = False
            fraGera.Enabled = False


            ' The verbs array starts with three entries in its first dimension and one in its
            ' second, before any verb is added.
            ReDim locVerbas(2, 0)

            ' The grid is emptied first so IncluiNovaLinhaVerba leaves exactly one blank entry
            ' row.
            trgVerbas.Rows = 0

            IncluiNovaLinhaVerba()


            trgVerbas.Enabled = True
            trgVerbas.Refresh(0)


            LocMovimentoDuplicado = False
            glbSQL = "SELECT  * FROM InstalacaoMovimento"

            ' Only the first installation row is checked; with no rows, or a failed query,
            ' duplicate checking stays off.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    If glbSnapShot("inCriticaMovimentoDuplicado").Value Then
                        LocMovimentoDuplicado = True
                    End If
                End If
                glbSnapShot.Close()
            End If

            dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            ' The end date is one month after the reference date, minus one day: for 15/02 it
            ' gives 14/03, for 01/03 it gives 31/03.
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            mskDataDe.Text = (Format6(glbDtRef, "dd/mm/yyyy", 0, 0))
            mskDataAte.Text = (Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0))

            ' Each field matches a column of the observations container; Insert adds its first
            ' record.
            glfObservacoes = New clsContainer
            glfObservacoes.AddField("cdVerba", enuContainerDataType.dtNumero)
            glfObservacoes.AddField("dsObservacoes", enuContainerDataType.dtTexto)
            glfObservacoes.AddField("tipoObservacao", enuContainerDataType.dtTexto)
            glfObservacoes.AddField("rowField", enuContainerDataType.dtTexto)
            glfObservacoes.AddField("cdMatricula", enuContainerDataType.dtNumero)
            glfObservacoes.AddField("sqContrato", enuContainerDataType.dtNumero)
            glfObservacoes.AddField("tpCalculo", enuContainerDataType.dtNumero)
            glfObservacoes.AddField("dtInicioMovto", enuContainerDataType.dtDataHora)
            glfObservacoes.AddField("dsComplemento", enuContainerDataType.dtTexto)
            glfObservacoes.Insert()

            ' The argument is a condition fragment passed as text to
            ' CarregaLocArrayInstalacaoCalendario.
            CarregaLocArrayInstalacaoCalendario(" <> 1 ")
            locinUsoCargosSalarios = TemFuncionarioComFaixa()
            ' The normal cursor is back before the temporary table is made, so an early exit below
            ' leaves no hourglass.
            Screen6.MousePointer = MousePointerConstants.vbDefault


            ' The name joins "TMP" with Timer6() formatted to at least six digits, e.g. 4512 gives
            ' "TMP004512".
            locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            ' When creation fails the load stops here, leaving LocNomeTabela2 and glbCdAtivo
            ' unset.
            If Not TabelaTempCria() Then
                Exit Sub
            End If

            LocNomeTabela2 = ""
            glbCdAtivo = 0

        Catch ex As Exception
            ' Any exception in the load goes to supTrataErro, and the form stays partly set up.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Form_Paint"

    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Form_Unload"

    ''' <summary>
    ''' Form_Unload releases what Form_Load created, in reverse order: container, snapshot,
    ''' temporary table, then selection helper.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        supFechaForm(Me.Form)
        glfObservacoes = Nothing

        ' From here on errors are ignored, so a closed snapshot or a missing table does not stop
        ' the unload.
        On Error Resume Next

        snpDataControl.Close()
        TabelaTempDestroi()
        ' The helper is Nothing when Form_Load failed before creating it, so Finalize is called
        ' only when it exists.
        If SelecaoFuncionario IsNot Nothing Then
            SelecaoFuncionario.Finalize()
        End If

    End Sub

#End Region

#End Region

#End Region


End Class
