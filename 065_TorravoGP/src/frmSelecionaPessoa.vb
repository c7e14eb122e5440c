' Modal dialog that decides which persons a caller's selection object covers: either all persons,
' narrowed by contract, admission period, dismissal date, dependents and company-wide checkboxes,
' or a specific list typed into an editable grid. MostraJanela hands the selection object in and
' shows the form modally. Form_Load builds the grid, then either reloads saved parameters or
' applies defaults, and most filter changes end in AtualizaParametros. Grid rows are resolved
' against the SQL that the selection object builds, through an exact-name query or the shared
' lookup window, whose chosen values come back through globals read with supRetiraRetorno. The
' date fields share a calendar popup that also exchanges data only through globals.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls
Imports SUControls.SUGridColumn
Imports SUControls.SUGridDate
Imports SUControls.SUGridVList
Friend Class frmSelecionaPessoa
    Inherits frmBase
    ''' <summary>
    ''' Caller's selection object. MostraJanela sets it only for the length of the modal show and
    ''' resets it to Nothing afterwards, so Form_Load, FiltraSomenteNome and the cell validation
    ''' code rely on running while the window is open.
    ''' </summary>
    Private glfObjetoSelecao As clsSelecionaPessoa

    ''' <summary>
    ''' Wrapper that binds data to trgGradePessoa. It is declared WithEvents so the ClickButton,
    ''' ValidateCell and DepoisValidateCell handlers below receive its events, and it is created
    ''' anew on each GradeInicializa.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData
    ''' <summary>
    ''' True only while Form_Load runs; optEspecifica_Click reads it to skip moving focus when the
    ''' option is set during loading.
    ''' </summary>
    Private glfOnLoad As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
        ' These two handlers are wired here with AddHandler rather than with a Handles clause.
        AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
        AddHandler optEntidadeExterna.Click, AddressOf optEntidadeExterna_Click
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Like most filter controls on this form, a change only needs to push the current screen state
    ''' into the selection parameters.
    ''' </summary>
    Private Sub chkIncluiDependentes_Click() Handles chkIncluiDependentes.Click

        Try

            Call AtualizaParametros()

            Exit Sub

        Catch ex As Exception
            ' Errors from every handler go to the shared supTrataErro routine with the VB Err
            ' object, not the caught exception.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkTodasEmpresasCNPJ_Click() Handles chkTodasEmpresasCNPJ.Click

        Try

            Call AtualizaParametros()

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Try

            ' Raised first so that option click events fired along the load path do not try to
            ' focus the grid.
            glfOnLoad = True

            Call ajustaPropriedadesPadrao(Me)

            ' The grid is built first so its columns exist before the saved parameters are read
            ' back or the defaults are applied.
            Call GradeInicializa()
            ' SalvouParametros on the selection object chooses between restoring earlier choices
            ' (Leitura) and a fresh screen (InicializaTela).
            If glfObjetoSelecao.SalvouParametros Then
                Call Leitura()
            Else
                Call InicializaTela()
            End If

            glfOnLoad = False

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for callers. The selection object must be passed here, because Form_Load and the
    ''' lookup code dereference it.
    ''' </summary>
    Public Sub MostraJanela(ByVal parObjetoSelecao As clsSelecionaPessoa)
        glfObjetoSelecao = parObjetoSelecao
        ' Show with 1 is modal, so this call blocks until the form closes; only then is the
        ' reference dropped.
        Me.Show(1, Nothing)
        glfObjetoSelecao = Nothing
    End Sub


    ''' <summary>
    ''' Rebuilds the grid from scratch with six columns. Only Empresa, CPF and Pessoa are visible,
    ''' and only Pessoa is editable with a lookup button; cdPessoa, tpInscricao and nrInscricao stay
    ''' hidden and carry the keys of the chosen person.
    ''' </summary>
    Private Sub GradeInicializa()

        trgGradePessoa.Clear()

        glfGrid = New clsGridData

        trgGradePessoa.Editable = True

        glfGrid.Grid = trgGradePessoa

        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True

        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True

        ' The handlers and the SQL column lists read and write these fields by name, so renaming
        ' one here needs the same change there.
        glfGrid.AdicionaColuna("cdEmpresa", enuGridColumnType.GridColumnInteger, "Empresa")
        glfGrid.AdicionaColuna("NrCpf", enuGridColumnType.GridColumnMask, "CPF")
        glfGrid.AdicionaColuna("nmPessoa", enuGridColumnType.GridColumnMask, "Pessoa")
        glfGrid.AdicionaColuna("tpInscricao", enuGridColumnType.GridColumnInteger, "")
        glfGrid.AdicionaColuna("nrInscricao", enuGridColumnType.GridColumnCurrency, "")
        glfGrid.AdicionaColuna("cdPessoa", enuGridColumnType.GridColumnCurrency, "")

        ' CPF is required even though it is not editable: it can only be filled by resolving the
        ' name.
        glfGrid.ColunaPorNome("NrCpf").Editavel = False
        glfGrid.ColunaPorNome("NrCpf").Visivel = True
        glfGrid.ColunaPorNome("NrCpf").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("NrCpf").Obrigatorio = True
        glfGrid.ColunaPorNome("NrCpf").TipoColuna = enuGridColumnType.GridColumnMask
        glfGrid.ColunaPorNome("NrCpf").Tamanho = 15
        glfGrid.ColunaPorNome("NrCpf").AlinhamentoTitulo = SUGridAlignment.suAlignLeft
        glfGrid.ColunaPorNome("NrCpf").AlinhamentoConteudo = SUGridAlignment.suAlignLeft

        glfGrid.ColunaPorNome("cdEmpresa").Editavel = False
        glfGrid.ColunaPorNome("cdEmpresa").Visivel = True
        glfGrid.ColunaPorNome("cdEmpresa").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("cdEmpresa").Obrigatorio = False
        glfGrid.ColunaPorNome("cdEmpresa").TipoColuna = enuGridColumnType.GridColumnInteger
        glfGrid.ColunaPorNome("cdEmpresa").Tamanho = 15
        glfGrid.ColunaPorNome("cdEmpresa").AlinhamentoTitulo = SUGridAlignment.suAlignLeft
        glfGrid.ColunaPorNome("cdEmpresa").AlinhamentoConteudo = SUGridAlignment.suAlignLeft

        ' The name is the only field the user types in; its lookup button raises ClickButton.
        glfGrid.ColunaPorNome("nmPessoa").Editavel = True

        glfGrid.ColunaPorNome("nmPessoa").Visivel = True
        glfGrid.ColunaPorNome("nmPessoa").ExibirBotaoConsulta = True
        glfGrid.ColunaPorNome("nmPessoa").Obrigatorio = True
        glfGrid.ColunaPorNome("nmPessoa").TipoColuna = enuGridColumnType.GridColumnMask
        glfGrid.ColunaPorNome("nmPessoa").Tamanho = 60
        glfGrid.ColunaPorNome("nmPessoa").AlinhamentoTitulo = SUGridAlignment.suAlignLeft
        glfGrid.ColunaPorNome("nmPessoa").AlinhamentoConteudo = SUGridAlignment.suAlignLeft

        ' The hidden key columns are set as neither editable nor required.
        glfGrid.ColunaPorNome("cdPessoa").Editavel = False
        glfGrid.ColunaPorNome("cdPessoa").Visivel = False
        glfGrid.ColunaPorNome("cdPessoa").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("cdPessoa").Obrigatorio = False
        glfGrid.ColunaPorNome("cdPessoa").TipoColuna = enuGridColumnType.GridColumnCurrency
        glfGrid.ColunaPorNome("cdPessoa").Tamanho = Nothing

        glfGrid.ColunaPorNome("tpInscricao").Editavel = False
        glfGrid.ColunaPorNome("tpInscricao").Visivel = False
        glfGrid.ColunaPorNome("tpInscricao").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("tpInscricao").Obrigatorio = False
        glfGrid.ColunaPorNome("tpInscricao").TipoColuna = enuGridColumnType.GridColumnInteger
        glfGrid.ColunaPorNome("tpInscricao").Tamanho = Nothing

        glfGrid.ColunaPorNome("nrInscricao").Editavel = False
        glfGrid.ColunaPorNome("nrInscricao").Visivel = False
        glfGrid.ColunaPorNome("nrInscricao").ExibirBotaoConsulta = False
        glfGrid.ColunaPorNome("nrInscricao").Obrigatorio = False
        glfGrid.ColunaPorNome("nrInscricao").TipoColuna = enuGridColumnType.GridColumnCurrency
        glfGrid.ColunaPorNome("nrInscricao").Tamanho = Nothing

        ' MontaGrid applies the column definitions; Atualiza then refreshes the grid display.
        glfGrid.MontaGrid()

        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Closing is never cancelled here, because Cancel is left as passed in. The only effect is
    ''' that the Grava button is disabled as the form unloads.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = False

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lookup button on the Pessoa column. It opens the filtered search and, when a row is picked,
    ''' copies that row into the grid row under the cursor.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try

            FiltraSomenteNome()

            ' glbItemSelect stays empty when the search is dismissed without a choice, and then
            ' the row is left untouched.
            If glbItemSelect <> "" Then
                ' The dataset cursor is moved to the grid's current row first; otherwise the
                ' values would land on whichever record was last positioned.
                glfGrid.Dados.Index = glfGrid.Grid.RowIndex
                ' supRetiraRetorno hands back one returned value per call, in glbRetorno order
                ' (cdempresa nrCPF nmPessoa cdPessoa tpInscricao nrInscricao), so these six
                ' assignments must keep that order.
                glfGrid.Dados.Fields("cdEmpresa").AsInteger = supRetiraRetorno()
                ' The CPF is left-padded to 11 digits, so a stored 1234567890 becomes 01234567890.
                glfGrid.Dados.Fields("NrCpf").AsString = Format6(supRetiraRetorno, "00000000000", 0, 0)
                glfGrid.Dados.Fields("nmPessoa").AsString = supRetiraRetorno
                glfGrid.Dados.Fields("cdPessoa").AsCurrency = supRetiraRetorno
                glfGrid.Dados.Fields("tpInscricao").AsInteger = supRetiraRetorno
                glfGrid.Dados.Fields("nrInscricao").AsCurrency = supRetiraRetorno
                ' The cell editor text is also set, so the visible cell shows the chosen name
                ' rather than what was typed.
                trgGradePessoa.Text = glfGrid.Dados.Fields("nmPessoa").AsString
                glfGrid.AtualizaLinha(trgGradePessoa.RowIndex)
                ' A TAB keystroke is queued to leave the cell once the row is filled.
                SendKeys("{TAB}", False)
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after a cell passes validation and rejects the edit when another row already holds the
    ''' same CPF.
    ''' </summary>
    Private Sub glfGrid_DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell

        Dim lngI As Short
        Dim lngLinhaOriginal As Integer
        Dim strPessoa As String = ""

        Try

            ' The loop below moves the dataset cursor, so the original position is saved here and
            ' restored at the end.
            lngLinhaOriginal = glfGrid.Dados.Index

            ' Taken from the current record, which the ValidateCell handler positioned on the
            ' edited row.
            strPessoa = glfGrid.Dados.Fields("NrCpf").AsString

            ' Rows are 1-based. With three rows and row 3 changed to the CPF already on row 1, the
            ' pass at index 1 matches, a message is shown and Cancel is set; index 3 is skipped
            ' because it is the row itself.
            For lngI = 1 To glfGrid.Dados.Count
                glfGrid.Dados.Index = lngI

                If Row <> lngI Then
                    If glfGrid.Dados.Fields("NrCpf").AsString = strPessoa Then
                        ' The loop does not stop at the first match, so each duplicate row
                        ' produces its own message.
                        supSMsgBox("Pessoa já informada.", vbExclamation)
                        Cancel = True
                    End If
                End If
            Next lngI

            glfGrid.Dados.Index = lngLinhaOriginal

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares and opens the shared lookup window. The glb* globals are its inputs (title, source
    ''' view, displayed fields, headers, widths, returned fields) and glbSQL is its query; the
    ''' choice comes back in glbItemSelect and through supRetiraRetorno.
    ''' </summary>
    Private Sub FiltraSomenteNome()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""

        ' The lookup runs on the ODBC connection, with the database name cleared.
        glbConnect = glbDataBaseODBC.Connect

        glbTituloConsulta = "Pessoa"
        glbNomeTabela = "GPview_eSocial_EmpresaPessoa"
        glbCampo = "[cdempresa] [nrCPF] [nmPessoa]"
        glbNomeColunas = "[Empresa] [CPF] [Pessoa]"
        ' Widths pair by position with glbCampo and glbNomeColunas: Empresa 10, CPF 15, Pessoa 50.
        glbTamanhoColunas = "10 15 50"
        ' This order fixes the order in which supRetiraRetorno returns values to both callers.
        glbRetorno = "cdempresa nrCPF nmPessoa cdPessoa tpInscricao nrInscricao"

        ' The selection object's own SQL is wrapped as a derived table named query, so only
        ' persons it already selects can be offered.
        glbSQL = "SELECT cdempresa, nrCPF, nmPessoa, cdPessoa, tpInscricao, nrInscricao FROM ( "
        glbSQL = glbSQL & glfObjetoSelecao.MontaComandoSql()
        glbSQL = glbSQL & ") AS query "
        ' Prefix search on the text currently in the grid cell, with embedded quotes doubled.
        ' Typing MAR gives WHERE nmPessoa like "MAR%", with the literal delimited by double
        ' quotes.
        glbSQL = glbSQL & " WHERE nmPessoa like """ & supDuplicaAspas(CType(glfGrid.Grid, ISUControl).Text) & "%"""

        glbSQL = glbSQL & " ORDER BY nmPessoa"

        ' Shows the lookup window; the hourglass set above stays until the window returns.
        Call supConsultaTabela("", Nothing)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Resolves a typed name when the Pessoa cell is validated. One exact match fills the row,
    ''' several matches open the lookup so the user can choose, and no match cancels the edit.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim strSQL As String

        Try

            ' Positions the dataset on the edited row; DepoisValidateCell relies on this position
            ' when it reads the CPF.
            glfGrid.Dados.Index = Row

            ' An empty cell skips the lookup entirely and leaves the row as it is.
            If Value <> "" Then


                strSQL = "SELECT cdempresa, nmPessoa, cdPessoa, tpInscricao, nrInscricao,NrCpf FROM ( "
                strSQL = strSQL & glfObjetoSelecao.MontaComandoSql()
                strSQL = strSQL & ") AS query "
                ' Exact-name match, unlike the prefix search in FiltraSomenteNome.
                strSQL = strSQL & "WHERE nmPessoa = """ & supDuplicaAspas(Value) & """"

                strSQL = strSQL & " ORDER BY nmPessoa"

                ' If the recordset cannot be opened, nothing else in this handler runs.
                If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Rec_forwardOnly, glbPlataforma, snpWork) Then Exit Sub

                ' With several persons of the same name, the user picks one in the lookup. That
                ' lookup filters by prefix on the cell text, so longer names starting with the
                ' typed text can also be listed.
                If snpWork.RecordCount > 1 Then

                    FiltraSomenteNome()

                    ' Values are read back in glbRetorno order, the same as in the button handler.
                    If glbItemSelect <> "" Then
                        glfGrid.Dados.Fields("cdEmpresa").AsInteger = supRetiraRetorno()
                        glfGrid.Dados.Fields("NrCpf").AsString = Format6(supRetiraRetorno, "00000000000", 0, 0)
                        glfGrid.Dados.Fields("nmPessoa").AsString = supRetiraRetorno
                        glfGrid.Dados.Fields("cdPessoa").AsCurrency = supRetiraRetorno
                        glfGrid.Dados.Fields("tpInscricao").AsInteger = supRetiraRetorno
                        glfGrid.Dados.Fields("nrInscricao").AsCurrency = supRetiraRetorno
                        trgGradePessoa.Text = glfGrid.Dados.Fields("nmPessoa").AsString
                    End If
                Else
                    ' Exactly one row is copied straight from the recordset, with the CPF padded
                    ' to 11 digits as on the lookup path.
                    If Not snpWork.EOF Then
                        glfGrid.Dados.Fields("cdEmpresa").AsInteger = snpWork("cdEmpresa").Value
                        glfGrid.Dados.Fields("nmPessoa").AsString = snpWork("nmPessoa").Value
                        glfGrid.Dados.Fields("cdPessoa").AsCurrency = snpWork("cdPessoa").Value
                        glfGrid.Dados.Fields("tpInscricao").AsInteger = snpWork("tpInscricao").Value
                        glfGrid.Dados.Fields("nrInscricao").AsCurrency = snpWork("nrInscricao").Value
                        glfGrid.Dados.Fields("NrCpf").AsString = Format6(snpWork("nrCpf").Value, "00000000000", 0, 0)
                        trgGradePessoa.Text = glfGrid.Dados.Fields("nmPessoa").AsString
                    Else
                        ' No person has that name: the edit is cancelled and an F2 keystroke is
                        ' queued.
                        Cancel = True
                        SendKeys("{F2}", False)
                    End If
                End If

                ' Runs on every path, including a cancelled edit, and refreshes the row and the
                ' grid before the recordset is closed.
                glfGrid.AtualizaLinha(Row)

                Call trgGradePessoa.Refresh(0)

                snpWork.Close()

            End If


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Limpa button resets the whole screen.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call InicializaTela()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Calendar popup for the start of the admission period. The form exchanges data with
    ''' frmCalendario only through globals: glbdtCalendario carries the start date in and the chosen
    ''' date out, while glbTopCalendario and glbLeftCalendario place the popup.
    ''' </summary>
    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick

        Try

            ' An empty field seeds the calendar with the reference date glbDtRef.
            If mskDtDe.Text = "" Then
                glbdtCalendario = glbDtRef
            Else
                glbdtCalendario = mskDtDe.Text
            End If

            ' The popup is placed at a fixed offset below the field, measured from the form's own
            ' position.
            glbTopCalendario = Me.Top + mskDtDe.Top + 3200

            glbLeftCalendario = Me.Left + mskDtDe.Left

            GPForms.frmCalendario.Show(1, Nothing)
            ' After the modal calendar closes, a valid date is written back; otherwise focus
            ' returns to the field.
            If IsDate6(glbdtCalendario) Then
                mskDtDe.Text = glbdtCalendario
            Else
                Call supVoltaCampo(mskDtDe)
            End If

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation chain run on leaving the field. Each failure puts focus back, with a message
    ''' where needed, and only a value that passes every check updates the parameters.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave

        Try

            ' When supValidaCampo returns False, all checks and the parameter update are skipped.
            If Not supValidaCampo(mskDtDe) Then Exit Sub
            If mskDtDe.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            ' No message is shown here when supValidaData fails; IsDate6 then checks that the text
            ' parses as a date.
            If Not supValidaData(mskDtDe, Nothing) Then
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            If Not IsDate6(mskDtDe.Text) Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar pattern as mskDtDe_ButtonClick, for the end of the period.
    ''' </summary>
    Private Sub mskDtAte_ButtonClick() Handles mskDtAte.ButtonClick

        Try

            If mskDtAte.Text = "" Then
                glbdtCalendario = glbDtRef
            Else
                glbdtCalendario = mskDtAte.Text
            End If

            glbTopCalendario = Me.Top + mskDtAte.Top + 3200

            glbLeftCalendario = Me.Left + mskDtAte.Left

            GPForms.frmCalendario.Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                mskDtAte.Text = glbdtCalendario
            Else
                Call supVoltaCampo(mskDtAte)
            End If

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same chain as mskDtDe_Leave plus two cross-field rules: the start date must be filled, and
    ''' the end date may not come before it.
    ''' </summary>
    Private Sub MskDtAte_Leave() Handles mskDtAte.Leave

        Try

            If Not supValidaCampo(mskDtAte) Then Exit Sub
            If mskDtAte.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

            If Not supValidaData(mskDtAte, Nothing) Then
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If
            If Not IsDate6(mskDtAte.Text) Then
                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If
            If mskDtDe.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

            ' Equal dates pass. A start on day 10 with an end on day 1 of the same month is
            ' rejected, and focus returns to the end field.
            If CDate6(mskDtAte.Text) < CDate6(mskDtDe.Text) Then
                supSMsgBox("Data de maior que Data até.", vbExclamation)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If

            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the period fields, the current text is validated before the calendar opens, and an
    ''' empty field is passed in as it is rather than replaced by glbDtRef.
    ''' </summary>
    Private Sub mskDtRescisao_ButtonClick() Handles mskDtRescisao.ButtonClick

        Try

            If Not supValidaData(mskDtRescisao, Nothing) Then
                Call supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

            glbdtCalendario = mskDtRescisao.Text

            glbTopCalendario = Me.Top + mskDtDe.Top + 3200

            glbLeftCalendario = Me.Left + mskDtDe.Left

            GPForms.frmCalendario.Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                mskDtRescisao.Text = glbdtCalendario
            Else
                Call supVoltaCampo(mskDtRescisao)
            End If

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same validation chain as mskDtDe_Leave, applied to the dismissal cut-off date.
    ''' </summary>
    Private Sub mskDtRescisao_Leave() Handles mskDtRescisao.Leave

        Try

            If Not supValidaCampo(mskDtRescisao) Then Exit Sub
            If mskDtRescisao.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

            If Not supValidaData(mskDtRescisao, Nothing) Then
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

            If Not IsDate6(mskDtRescisao.Text) Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtRescisao)
                Exit Sub
            End If

            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checking enables the contract sub-options. Unchecking disables them and clears their checks,
    ''' so no hidden filter stays set. The three date fields are disabled in both branches; only
    ''' chkAdmitidosPeriodoDe and chkNaoConsideraDemitidos enable them again.
    ''' </summary>
    Private Sub chkPessoacomContrato_Click() Handles chkPessoacomContrato.Click

        Try

            If chkPessoacomContrato.Value Then
                fraOpcoesContrato.Enabled = True
                chkAdmitidosPeriodoDe.Enabled = True
                chkNaoConsideraDemitidos.Enabled = True
                chkIncluiDependentes.Enabled = True

                mskDtDe.Enabled = False
                mskDtAte.Enabled = False
                mskDtRescisao.Enabled = False

            Else
                fraOpcoesContrato.Enabled = False
                chkAdmitidosPeriodoDe.Enabled = False
                chkAdmitidosPeriodoDe.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkNaoConsideraDemitidos.Enabled = False
                chkNaoConsideraDemitidos.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkIncluiDependentes.Enabled = False
                chkIncluiDependentes.Value = VBRUN.CheckBoxConstants.vbUnchecked

                mskDtDe.Enabled = False
                mskDtAte.Enabled = False
                mskDtRescisao.Enabled = False

            End If
            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This handler only locks the contract sub-options and never enables them; the parameters are
    ''' refreshed in every case.
    ''' </summary>
    Private Sub chkPessoasemContrato_Click() Handles chkPessoasemContrato.Click

        Try
            If chkPessoasemContrato.Value And (Not chkPessoacomContrato.Value) Then
                fraOpcoesContrato.Enabled = False
                chkAdmitidosPeriodoDe.Enabled = False
                chkNaoConsideraDemitidos.Enabled = False
                chkIncluiDependentes.Enabled = False

                mskDtDe.Enabled = False
                mskDtAte.Enabled = False
                mskDtRescisao.Enabled = False

            End If
            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The period dates can be used only while this box is checked.
    ''' </summary>
    Private Sub chkAdmitidosPeriodoDe_Click() Handles chkAdmitidosPeriodoDe.Click

        Try

            If chkAdmitidosPeriodoDe.Value Then
                mskDtDe.Enabled = True
                mskDtAte.Enabled = True
            Else
                mskDtDe.Enabled = False
                mskDtAte.Enabled = False
            End If

            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The dismissal date can be used only while this box is checked.
    ''' </summary>
    Private Sub chkNaoConsideraDemitidos_Click() Handles chkNaoConsideraDemitidos.Click

        Try

            If chkNaoConsideraDemitidos.Value Then
                mskDtRescisao.Enabled = True
            Else
                mskDtRescisao.Enabled = False
            End If
            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' All persons: HabilitaDesabilitaCampos enables and checks the filters, and the grid is hidden
    ''' so no specific list is shown.
    ''' </summary>
    Private Sub optTodas_Click() Handles optTodas.Click

        Try
            HabilitaDesabilitaCampos(True)
            trgGradePessoa.Visible = False
            Call AtualizaParametros()


            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Specific persons: the same filter state as optTodas, plus a visible, editable grid for the
    ''' list.
    ''' </summary>
    Private Sub optEspecifica_Click() Handles optEspecifica.Click

        Try
            HabilitaDesabilitaCampos(True)
            trgGradePessoa.Enabled = True
            trgGradePessoa.Visible = True
            trgGradePessoa.Editable = True

            ' Focus moves to the grid only on a user click; during Form_Load, glfOnLoad suppresses
            ' the move.
            If Not glfOnLoad Then
                Call supVoltaCampo(trgGradePessoa)
            End If

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the filter controls together. True enables and checks the company-wide and both
    ''' person-type checkboxes, enables chkGeraNisPadrao and the contract frame, and hides the
    ''' payment date range. False disables and unchecks them and shows and enables the payment dates
    ''' instead.
    ''' </summary>
    Private Sub HabilitaDesabilitaCampos(ByVal Habilita As Boolean)
        chkTodasEmpresasCNPJ.Enabled = Habilita
        chkTodasEmpresasCNPJ.Checked = Habilita
        chkGeraNisPadrao.Enabled = Habilita

        chkPessoasemContrato.Enabled = Habilita
        chkPessoasemContrato.Checked = Habilita

        chkPessoacomContrato.Enabled = Habilita
        chkPessoacomContrato.Checked = Habilita

        fraOpcoesContrato.Enabled = Habilita
        mskDtPagamentoEEAte.Visible = Not Habilita
        mskDtPagamentoEEAte.Enabled = Not Habilita
        mskDtPagamentoEEDe.Visible = Not Habilita
        mskDtPagamentoEEDe.Enabled = Not Habilita
    End Sub

    ''' <summary>
    ''' Calendar popup for the start of the payment range, with the same global exchange as the
    ''' period fields.
    ''' </summary>
    Private Sub mskDtPagamentoEEDe_ButtonClick() Handles mskDtPagamentoEEDe.ButtonClick
        Try

            If mskDtPagamentoEEDe.Text = "" Then
                glbdtCalendario = glbDtRef
            Else
                glbdtCalendario = mskDtPagamentoEEDe.Text
            End If

            glbTopCalendario = Me.Top + mskDtPagamentoEEDe.Top + 3200

            glbLeftCalendario = Me.Left + mskDtPagamentoEEDe.Left

            GPForms.frmCalendario.Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                mskDtPagamentoEEDe.Text = glbdtCalendario
            Else
                Call supVoltaCampo(mskDtPagamentoEEDe)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The same popup, for the end of the payment range.
    ''' </summary>
    Private Sub mskDtPagamentoEEAte_ButtonClick() Handles mskDtPagamentoEEAte.ButtonClick
        Try

            If mskDtPagamentoEEAte.Text = "" Then
                glbdtCalendario = glbDtRef
            Else
                glbdtCalendario = mskDtPagamentoEEAte.Text
            End If

            glbTopCalendario = Me.Top + mskDtPagamentoEEAte.Top + 3200

            glbLeftCalendario = Me.Left + mskDtPagamentoEEAte.Left

            GPForms.frmCalendario.Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                mskDtPagamentoEEAte.Text = glbdtCalendario
            Else
                Call supVoltaCampo(mskDtPagamentoEEAte)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation chain for the payment start date. Each failure puts focus back, and only a value
    ''' that passes updates the parameters.
    ''' </summary>
    Private Sub mskDtPagamentoEEDe_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskDtPagamentoEEDe.Leave
        Try
            If Not supValidaCampo(mskDtPagamentoEEDe) Then Exit Sub
            If mskDtPagamentoEEDe.Text = "" Then
                supSMsgBox("Campo [Data de Pagamento De] é obrigatório!", vbExclamation)
                supVoltaCampo(mskDtPagamentoEEDe)
                Exit Sub
            End If

            If Not supValidaData(mskDtPagamentoEEDe, Nothing) Then
                supVoltaCampo(mskDtPagamentoEEDe)
                Exit Sub
            End If

            If Not IsDate6(mskDtPagamentoEEDe.Text) Then
                supSMsgBox("Data de Pagamento [De] é inválida!", vbExclamation)
                supVoltaCampo(mskDtPagamentoEEDe)
                Exit Sub
            End If

            Call AtualizaParametros()


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The same checks, applied to the payment end date.
    ''' </summary>
    Private Sub mskDtPagamentoEEAte_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskDtPagamentoEEAte.Leave
        Try
            If Not supValidaCampo(mskDtPagamentoEEAte) Then Exit Sub
            If mskDtPagamentoEEAte.Text = "" Then
                supSMsgBox("Campo [Data de Pagamento Até] é obrigatório!", vbExclamation)
                supVoltaCampo(mskDtPagamentoEEAte)
                Exit Sub
            End If

            If Not supValidaData(mskDtPagamentoEEAte, Nothing) Then
                supVoltaCampo(mskDtPagamentoEEAte)
                Exit Sub
            End If

            If Not IsDate6(mskDtPagamentoEEAte.Text) Then
                supSMsgBox("Data de Pagamento [Até] é inválida!", vbExclamation)
                supVoltaCampo(mskDtPagamentoEEAte)
                Exit Sub
            End If

            Call AtualizaParametros()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
