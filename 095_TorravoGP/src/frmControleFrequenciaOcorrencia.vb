' Edits the occurrence records (type, start and end dates, payslip flag, note) of one employee
' registration and contract for one competence period. InicializaGrid must run first, because it
' creates glfGrid; AmbienteIntegrado then fills the header fields from the caller's parameters and
' calls leitura. leitura loads the occurrences into the grid's data set, appends a blank row and
' loads or creates the period's frequency header. Grid events pass each edit to the occurrence
' business object's rules. The delete button removes every occurrence inside a transaction and
' closes the form.
Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Public Class frmControleFrequenciaOcorrencia
    Inherits frmBase

    ''' <summary>
    ''' Grid wrapper whose events are handled below. It stays Nothing until InicializaGrade runs,
    ''' and each call to that method replaces it.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Private lofControleFrequencia_lazy As clsControleFrequenciaBLL
    Private lofControleFrequenciaOcorrencia_lazy As clsControleFrequenciaOBLL
    ''' <summary>
    ''' Raw competence value as received from the caller. It is the period key for the header lookup
    ''' in leitura and is stored in a newly created header. It stays unset until AmbienteIntegrado
    ''' runs.
    ''' </summary>
    Private lofDataCompetencia As String

    Public Sub New()
        MyBase.New()
        ' Attaches the save handler to this instance's button bar Grava event with AddHandler
        ' rather than a Handles clause.
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
    End Sub

    ''' <summary>
    ''' Lazily created frequency header business object. The first Get builds an instance, and
    ''' assigning Nothing makes the next Get build a fresh one.
    ''' </summary>
    Private Property lofControleFrequencia As clsControleFrequenciaBLL
        Get
            If lofControleFrequencia_lazy Is Nothing Then
                lofControleFrequencia_lazy = New clsControleFrequenciaBLL
            End If
            Return lofControleFrequencia_lazy
        End Get
        Set(value As clsControleFrequenciaBLL)
            lofControleFrequencia_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern for the occurrence business object that every grid rule and the delete
    ''' path share.
    ''' </summary>
    Private Property lofControleFrequenciaOcorrencia As clsControleFrequenciaOBLL
        Get
            If lofControleFrequenciaOcorrencia_lazy Is Nothing Then
                lofControleFrequenciaOcorrencia_lazy = New clsControleFrequenciaOBLL
            End If
            Return lofControleFrequenciaOcorrencia_lazy
        End Get
        Set(value As clsControleFrequenciaOBLL)
            lofControleFrequenciaOcorrencia_lazy = value
        End Set
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Defines the columns and then builds and paints the grid. It must precede AmbienteIntegrado
    ''' or Limpa, since both use glfGrid.Dados.
    ''' </summary>
    Public Sub InicializaGrid()
        InicializaGrade()
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' parParametros is late-bound and read by key. Any failure, such as a missing key or a failed
    ''' conversion, is shown as a translated error message instead of propagating.
    ''' </summary>
    Public Sub AmbienteIntegrado(parParametros)
        Try
            txtCdMatricula.Text = parParametros("Matricula")
            mskSqContrato.Text = parParametros("Contrato")
            txtNmFuncionario.Text = parParametros("Nome")
            ' The label shows only month and year. The unformatted value is kept on the next line
            ' for querying.
            lblCompetencia.Caption = VB6Methods.Format6(parParametros("Competencia"), "mm/yyyy", 0, 0)
            lofDataCompetencia = parParametros("Competencia")

            leitura()

            ' Stamps the caller's registration and contract on every row, including the blank row
            ' that leitura appended, so each row carries the keys.
            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                glfGrid.Dados.FieldByName("CD_MATRICULA").AsDouble = parParametros("Matricula")
                glfGrid.Dados.FieldByName("SQ_CONTRATO").AsInteger = parParametros("Contrato")

                glfGrid.Dados.MoveNext()
            End While
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new wrapper bound to trgOcorrencia and adds the columns in display order. The
    ''' hidden columns carry keys and audit data that the tooltip and the validation rules read.
    ''' </summary>
    Private Sub InicializaGrade()
        Dim lofCursorFrequenciaTipo As clsControleFrequenciaTipoBLL

        glfGrid = New clsGridData

        glfGrid.Grid = trgOcorrencia
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = True
        glfGrid.Editavel = True
        trgOcorrencia.ExitMode = 1
        trgOcorrencia.Editable = True

        'Adiciona colunas no grid 
        glfGrid.AdicionaColuna("CD_MATRICULA", enuGridColumnType.Number, "CD_MATRICULA")
        With glfGrid.ColunaPorNome("CD_MATRICULA")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("SQ_CONTRATO", enuGridColumnType.Integer_Renamed, "SQ_CONTRATO")
        With glfGrid.ColunaPorNome("SQ_CONTRATO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        ' Occurrence type chosen from a combo. It is required, and its validation sets
        ' IN_BLOQUEIA_PGTO.
        glfGrid.AdicionaColuna("ID_TIPO", enuGridColumnType.ComboBox, "Tipo de Ocorrência")
        With glfGrid.ColunaPorNome("ID_TIPO")
            .Editavel = True
            .Visivel = True
            .Largura = 25
            .Obrigatorio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
        End With

        With glfGrid.ColunaPorNome("ID_TIPO")
            lofCursorFrequenciaTipo = New clsControleFrequenciaTipoBLL
            lofCursorFrequenciaTipo.ObtemTodos()

            ' The combo is filled only when the type query returns rows. In that case a leading
            ' "0" entry with empty text gives a blank choice, followed by one item per type ID and
            ' description. With no types, the combo gets no items at all.
            If Not lofCursorFrequenciaTipo.glfDados.EOF Then
                lofCursorFrequenciaTipo.glfDados.MoveFirst()

                .AddItemCombo("0", "")
                While Not lofCursorFrequenciaTipo.glfDados.EOF
                    .AddItemCombo(lofCursorFrequenciaTipo.ID, lofCursorFrequenciaTipo.DS_TIPO)
                    lofCursorFrequenciaTipo.glfDados.MoveNext()
                End While
                lofCursorFrequenciaTipo = Nothing
            End If
        End With

        ' The date columns show a lookup button, and glfGrid_ButtonClick answers it with the
        ' calendar dialog.
        glfGrid.AdicionaColuna("DT_INICIO", enuGridColumnType.Data, "Início")
        With glfGrid.ColunaPorNome("DT_INICIO")
            .Editavel = True
            .Obrigatorio = False
            .ExibirBotaoConsulta = True
            .Tamanho = 10
            .Largura = 14
            .Mascara = "DD/MM/YYYY"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
        End With

        glfGrid.AdicionaColuna("DT_FIM", enuGridColumnType.Data, "Término")
        With glfGrid.ColunaPorNome("DT_FIM")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = False
            .ExibirBotaoConsulta = True
            .Tamanho = 10
            .Largura = 14
            .Mascara = "DD/MM/YYYY"
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
        End With

        ' Payslip flag stored as a code: 0 is blank, 1 is Sim and 2 is Não.
        glfGrid.AdicionaColuna("IN_CONTRA_CHEQUE", enuGridColumnType.ComboBox, "Contracheque")
        With glfGrid.ColunaPorNome("IN_CONTRA_CHEQUE")
            .Editavel = True
            .Visivel = True
            .Largura = 12
            .Obrigatorio = True
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center

            .AddItemCombo("0", "")
            .AddItemCombo("1", "Sim")
            .AddItemCombo("2", "Não")
        End With

        ' Required free-text note of up to 500 characters in a 50-wide column. The tooltip handler
        ' shows the full text.
        glfGrid.AdicionaColuna("DS_OBSERVACAO", enuGridColumnType.String_Renamed, "Observação")
        With glfGrid.ColunaPorNome("DS_OBSERVACAO")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .BarraRolagemColuna = 1
            .Tamanho = 500
            .Largura = 50
            .AlinhamentoConteudo = 0
            .AlinhamentoTitulo = 0
            .SaiZerado = True
            .SaiVazio = True
        End With

        ' Read-only inclusion timestamp. Its tooltip combines it with DT_GRAVACAO and NM_USUARIO
        ' from the hidden columns below.
        glfGrid.AdicionaColuna("DT_INCLUSAO", enuGridColumnType.Data, "Inclusão")
        With glfGrid.ColunaPorNome("DT_INCLUSAO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 20
            .Largura = 20
            .Mascara = "DD/MM/YYYY HH:MM:SS"
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
        End With

        glfGrid.AdicionaColuna("DT_COMPETENCIA", enuGridColumnType.String_Renamed, "DT_COMPETENCIA")
        With glfGrid.ColunaPorNome("DT_COMPETENCIA")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("DT_GRAVACAO", enuGridColumnType.String_Renamed, "DT_GRAVACAO")
        With glfGrid.ColunaPorNome("DT_GRAVACAO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("CD_USUARIO", enuGridColumnType.Integer_Renamed, "CD_USUARIO")
        With glfGrid.ColunaPorNome("CD_USUARIO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("NM_USUARIO", enuGridColumnType.String_Renamed, "NM_USUARIO")
        With glfGrid.ColunaPorNome("NM_USUARIO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("ID", enuGridColumnType.Number, "ID")
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With

        ' Hidden flag that glfGrid_CellValidate derives whenever ID_TIPO is validated.
        glfGrid.AdicionaColuna("IN_BLOQUEIA_PGTO", enuGridColumnType.Integer_Renamed, "IN_BLOQUEIA_PGTO")
        With glfGrid.ColunaPorNome("IN_BLOQUEIA_PGTO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Visivel = False
        End With
    End Sub

    Private Sub leitura()
        ' A failed load only shows a warning. Execution continues and fills the grid from whatever
        ' the business object's container holds.
        If (Not lofControleFrequenciaOcorrencia.Obtem(Me.txtCdMatricula.Text, Me.mskSqContrato.Text)) Then
            supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
        End If

        glfGrid.Dados.LoadFromContainer(lofControleFrequenciaOcorrencia.dados, "", False)
        ' Moving to the last row before Insert puts the blank entry row at the end of the loaded
        ' records.
        glfGrid.Dados.MoveLast()

        sbbButtonBar.ButtonEnabled("Grava") = True

        ' The count is taken before the blank row is inserted. With 0 loaded records, Exclui is
        ' disabled even though the grid then shows one empty row.
        If (glfGrid.Dados.Count > 0) Then
            sbbButtonBar.ButtonEnabled("Exclui") = True
        Else
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

        glfGrid.Dados.Insert()
        ' Val converts the text leniently: "12a" gives 12 and an empty box gives 0.
        lofControleFrequenciaOcorrencia.CD_MATRICULA = Val(Me.txtCdMatricula.Text)
        lofControleFrequenciaOcorrencia.SQ_CONTRATO = Val(Me.mskSqContrato.Text)

        glfGrid.MontaGrid()
        glfGrid.Atualiza()

        ' Reads the frequency header for registration, contract and competence.
        If Not lofControleFrequencia.Obtem(Me.txtCdMatricula.Text, Me.mskSqContrato.Text, lofDataCompetencia) Then
            supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
        End If

        ' When no header exists for the period, an in-memory record is inserted with status 0.
        ' Nothing is saved here.
        If lofControleFrequencia.glfDados.EOF Then
            lofControleFrequencia.glfDados.Insert()
            lofControleFrequencia.CD_MATRICULA = Me.txtCdMatricula.Text
            lofControleFrequencia.SQ_CONTRATO = Me.mskSqContrato.Text
            lofControleFrequencia.DT_COMPETENCIA = lofDataCompetencia
            lofControleFrequencia.IN_STATUS = 0
        End If

        ' Status 0 leaves the verified box unchecked, and any other status checks it.
        If lofControleFrequencia.IN_STATUS = 0 Then
            chkVerificado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
        Else
            chkVerificado.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        End If
    End Sub

#Region " Eventos de tela "
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Disables Grava while the form unloads. Cancel is left untouched, so the unload goes ahead.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Eventos do Grid "
    ''' <summary>
    ''' Positions the data set on the clicked row before reading or writing fields.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try
            glfGrid.Dados.Index = Me.trgOcorrencia.RowIndex

            Select Case ColumnName
                Case "DT_INICIO"
                    ' Seeds the shared calendar value with the current start date as dd/mm/yyyy,
                    ' or with glbDtRef when it is empty. The modal dialog opened by Show(1, ...)
                    ' communicates through this global.
                    glbdtCalendario = VB6Methods.Format6(lofControleFrequenciaOcorrencia.DT_INICIO, "dd/mm/yyyy", 0, 0)

                    If (glbdtCalendario = "") Then
                        glbdtCalendario = glbDtRef
                    End If

                    ' Places the calendar next to the active cell, using fixed offsets from the
                    ' form position and the cell rectangle.
                    glbTopCalendario = Me.Top + Me.trgOcorrencia.CellRectTop - 520
                    glbLeftCalendario = Me.Left + Me.trgOcorrencia.CellRectLeft - 1950
                    GPForms.frmCalendario.Show(1, Nothing)

                    ' Only a valid date is written back, into both the field and the active cell.
                    ' A Tab keystroke then moves focus onward, and the global is reset to Null so
                    ' the next opening does not reuse it. Otherwise the cell stays unchanged.
                    If VB6Methods.IsDate6(glbdtCalendario) Then
                        glfGrid.Dados.FieldByName(ColumnName).AsString = glbdtCalendario
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbdtCalendario)
                        modRotinas.SendKeys("{TAB}", False)
                        glbdtCalendario = VB6VariantMethods.Null6
                    End If
                Case "DT_FIM"
                    ' Same calendar flow as DT_INICIO, seeded from the end date.
                    glbdtCalendario = VB6Methods.Format6(lofControleFrequenciaOcorrencia.DT_FIM, "dd/mm/yyyy", 0, 0)

                    If (glbdtCalendario = "") Then
                        glbdtCalendario = glbDtRef
                    End If

                    glbTopCalendario = Me.Top + trgOcorrencia.CellRectTop - 520
                    glbLeftCalendario = Me.Left + trgOcorrencia.CellRectLeft - 1950
                    GPForms.frmCalendario.Show(1, Nothing)

                    If VB6Methods.IsDate6(glbdtCalendario) Then
                        glfGrid.Dados.FieldByName(ColumnName).AsString = glbdtCalendario
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbdtCalendario)
                        modRotinas.SendKeys("{TAB}", False)
                        glbdtCalendario = VB6VariantMethods.Null6
                    End If
            End Select

            ' Repaints the clicked row whether or not a date was chosen.
            glfGrid.AtualizaLinha(trgOcorrencia.RowIndex)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' New grid rows get the registration and contract from the header boxes, which matches what
    ''' AmbienteIntegrado stamps on loaded rows.
    ''' </summary>
    Private Sub glfGrid_DepoisInserir(ByVal row As Integer) Handles glfGrid.DepoisInserir
        Try

            glfGrid.Dados.FieldByName("CD_MATRICULA").AsDouble = Val(Me.txtCdMatricula.Text)
            glfGrid.Dados.FieldByName("SQ_CONTRATO").AsInteger = Val(Me.mskSqContrato.Text)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub glfGrid_FetchToolTip(ByVal row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGrid.FetchToolTip
        Try
            ' Positions the data set on the hovered row, so the fields read below belong to it.
            glfGrid.Dados.Index = row

            Select Case ColumnName
                Case "DS_OBSERVACAO"
                    ' A blank note leaves Value unchanged, so no tooltip text is supplied.
                    If Trim(glfGrid.Dados.FieldByName("DS_OBSERVACAO").AsString) = "" Then
                        Exit Sub
                    End If

                    Value = glfGrid.Dados.FieldByName("DS_OBSERVACAO").AsString
                Case "DT_INCLUSAO"
                    If Trim(glfGrid.Dados.FieldByName("NM_USUARIO").AsString) <> "" Then
                        ' Equal inclusion and saving timestamps mean the row was never changed
                        ' after creation. For example, user "X" with both at 10:00 gives "X
                        ' Incluiu em 10:00", and a later saving time gives "X Alterou em" followed
                        ' by that time. Rows without a user name get no text.
                        If (glfGrid.Dados.FieldByName("DT_INCLUSAO").AsString = glfGrid.Dados.FieldByName("DT_GRAVACAO").AsString) Then
                            Value = glfGrid.Dados.FieldByName("NM_USUARIO").AsString & " Incluiu em " & glfGrid.Dados.FieldByName("DT_INCLUSAO").AsString
                        Else
                            Value = glfGrid.Dados.FieldByName("NM_USUARIO").AsString & " Alterou em " & glfGrid.Dados.FieldByName("DT_GRAVACAO").AsString
                        End If
                    End If
            End Select
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each rule receives the proposed value and the data set positioned on the row. A failed rule
    ''' shows the object's error, sets Cancel to reject the edit and skips the refresh at the end.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim lnuContraCheque As Short

        Try
            glfGrid.Dados.Index = row

            Select Case ColumnName
                Case "ID_TIPO"
                    ' Type changes never cancel. They only derive the payment-block flag as Sim or
                    ' Nao from the chosen type.
                    If lofControleFrequenciaOcorrencia.TipoBloqueiaPagamento(Value) Then
                        glfGrid.Dados.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = enuSimNao.Sim
                    Else
                        glfGrid.Dados.FieldByName("IN_BLOQUEIA_PGTO").AsInteger = enuSimNao.Nao
                    End If
                Case "DT_INICIO"
                    If Not lofControleFrequenciaOcorrencia.REGRA_DT_INICIO(Value, glfGrid.Dados) Then
                        supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Case "DT_FIM"
                    If Not lofControleFrequenciaOcorrencia.REGRA_DT_FIM(Value, glfGrid.Dados) Then
                        supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Case "DS_OBSERVACAO"
                    If Not lofControleFrequenciaOcorrencia.REGRA_DS_OBSERVACAO(Value, glfGrid.Dados) Then
                        supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Case "IN_CONTRA_CHEQUE"
                    ' The proposed value is written to the field before the rule runs, so
                    ' REGRA_IN_CONTRA_CHEQUE sees it in the data set. A non-numeric value fails
                    ' the Short conversion and reaches the error handler.
                    lnuContraCheque = Value
                    glfGrid.Dados.FieldByName("IN_CONTRA_CHEQUE").AsInteger = Value

                    If Not lofControleFrequenciaOcorrencia.REGRA_IN_CONTRA_CHEQUE(Value, glfGrid.Dados) Then
                        glfGrid.Dados.FieldByName("IN_CONTRA_CHEQUE").AsInteger = lnuContraCheque
                        supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
            End Select

            ' Refreshes the row and the grid only after a successful edit.
            glfGrid.AtualizaLinha(row)
            glfGrid.Atualiza()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Eventos do cabeçalho "
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' After confirmation, the grid's current rows are copied into the business object.
            ' Deletion runs inside a transaction, keyed by registration, contract and the menu
            ' Tag.
            If supConfirmaExclusao() Then
                supBeginTrans()

                lofControleFrequenciaOcorrencia.dados.LoadFromContainer(glfGrid.Dados, "", False)

                If (Not lofControleFrequenciaOcorrencia.ExcluiTodasOcorrencias(Me.txtCdMatricula.Text, Me.mskSqContrato.Text, mdiPrincipal.menuContFrequencia.Tag)) Then
                    ' On failure the transaction is rolled back and the form stays open with the
                    ' error shown. On success it is committed and the form is unloaded.
                    supRollback()
                    supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
                Else
                    supCommitTrans()
                    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                    'Fecha o form
                    VB6Methods.Unload6(Me)
                End If
            End If

            ' Restores the cursor on both paths and also when the user declines the confirmation.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Reloads occurrences and header through leitura, which appends a new blank row again.
            leitura()
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region " Eventos do trgOcorrencia "
    Private Sub trgOcorrencia_RowChange() Handles trgOcorrencia.RowChange
        Try
            ' Keeps the data set index on the selected grid row, because handlers reading
            ' glfGrid.Dados assume that row is current.
            glfGrid.Dados.Index = trgOcorrencia.RowIndex
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
