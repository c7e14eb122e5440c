' Handles the selection side of the MovimentoFixo form. The optMatricula, optValor and optVerba
' click handlers each set up one selection mode by showing or hiding inputs, toggling the
' generation checkboxes and choosing grid columns, then calling Limpa_form. The employee lookup
' button fills shared global lookup settings, opens the lookup screen and loads the chosen
' employee. ReabreArquivo fills in value-mode defaults, runs the load for the active mode and then
' locks every selection control. The remaining routines create and drop work-database tables named
' by class fields, and colour grid rows by a marker column.
Imports System.Linq
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.Constants
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.clsDataAcess
Imports VBLibrary.clsDataAcess.DataAccess
Imports VBLibrary.ComboBox
Imports SULibrary.clsTelaDOC
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDOC
Imports SULibrary.modSUGRID
Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills the global lookup settings (title, table, field groups, headers, widths, returned keys
    ''' and SQL) and only then calls supConsultaTabela. The call itself passes nothing that
    ''' describes the query, so every setting must be assigned before it.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Clears the database name and takes the connection string from the company ODBC
            ' database for this lookup.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            '--------------------------------------------------------------------------------------------
            ' Titulo da Consulta
            '--------------------------------------------------------------------------------------------
            glbTituloConsulta = "Movimento Fixo"

            '--------------------------------------------------------------------------------------------
            ' Nome da tabela
            '--------------------------------------------------------------------------------------------
            glbNomeTabela = "MovimentoFixo"

            '--------------------------------------------------------------------------------------------
            ' Campos para fazer o some nas colunas do grid
            ' Nao concatenar com nenhum outro campo
            '--------------------------------------------------------------------------------------------
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"

            '--------------------------------------------------------------------------------------------
            ' Nome das Colunas
            '--------------------------------------------------------------------------------------------
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "

            '--------------------------------------------------------------------------------------------
            ' Tamanho de cada coluna
            ' OBS.: o tamanho da coluna deve ser a soma de todos os tamanhos
            '       dos campos que compoem o some da mesma.
            '--------------------------------------------------------------------------------------------
            glbTamanhoColunas = "30 9 5 "

            '--------------------------------------------------------------------------------------------
            ' Retorno
            ' OBS.: ordem de retorno ser a mesma das colunas
            '--------------------------------------------------------------------------------------------
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            '--------------------------------------------------------------------------------------------
            ' SQL
            '--------------------------------------------------------------------------------------------
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario from Pessoa, Funcionario"
            ' The join pairs each Funcionario with its Pessoa. The EXISTS clause keeps only
            ' employees whose exact matrícula and contract pair has at least one MovimentoFixo
            ' row, so a contract with no rows is never offered.
            glbSQL &= " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL &= " and EXISTS(select MovimentoFixo.cdMatricula from MovimentoFixo "
            glbSQL &= "                   where (Funcionario.cdMatricula = MovimentoFixo.cdMatricula"
            glbSQL &= "                      and Funcionario.sqContrato = MovimentoFixo.sqContrato))"

            '--------------------------------------------------------------------------------------------
            ' Apresenta tela de consulta
            '--------------------------------------------------------------------------------------------
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked, and focus goes back to the
            ' matrícula field. Otherwise the values are taken in glbRetorno order: the first two
            ' calls give matrícula and contract, and what is left in glbItemSelect is converted as
            ' the person code.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(supRetiraRetorno())
                glbCdPessoa = CDbl(glbItemSelect)
                ' Val keeps a numeric copy of the matrícula; text with no leading digits gives 0.
                LoccdMatricula = Val(glbCdMatricula)
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Employee mode: selection is by person, matrícula and contract, and movements show in
    ''' trgMovimento with columns 5–14.
    ''' </summary>
    Public Sub optMatricula_Click()

        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Generation and substitution apply only in value mode, so here they are unchecked as
            ' well as disabled. A later switch to optValor_Click therefore starts with both boxes
            ' at 0.
            fraGera.Enabled = False
            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            chkValor.Enabled = False
            chkOcorrencia.Enabled = False
            chkSituacao.Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = True

            LabelPessoa_053.Visible = True
            LabelMatricula_000.Visible = True
            txtNmFuncionario.Visible = True
            txtCdMatricula.Visible = True
            mskSqContrato.Visible = True
            CmdBotaoConsultaEspecifica.Visible = True
            chkTodasVerbas.Visible = True
            If supAmbienteDesktop() Then
                chkTodasVerbas.Top = 225
                chkTodasVerbas.Alignment = 1
            End If
            mskcdVerba.Visible = False
            txtValorDe.Visible = False
            txtValorAte.Visible = False
            ' Hides columns 1–4 and shows 5–14, the reverse of verba mode for columns 1–6.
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

            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226

            trgMovimento.ColumnStyle(5) = 34
            trgMovimento.ColumnStyle(6) = 8208
            If supAmbienteDesktop() Then
                trgMovimento.ColumnFontStyle(6) = 1

                trgMovimento.ColumnHeaderFontStyle(6) = 1
                ' On desktop the name label sits 20 units to the right of the name textbox.
                lblNmFuncionario.Left = txtNmFuncionario.Left + txtNmFuncionario.Width + 20
            End If
            lblNmFuncionario.Caption = ""
            ' After clearing, the direct-entry inputs stay hidden in this mode, unlike
            ' optVerba_Click, which shows them.
            Limpa_form()
            txtValor.Visible = False
            mskDtInicioValidade.Visible = False
            msknrOcorrencia.Visible = False
            cboSituacao.Visible = False
            lbSituacao.Visible = False
            mskdtInicioMovto.Visible = False
            txtValorDe.Visible = False
            txtValorAte.Visible = False
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(txtNmFuncionario)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optMatricula_Leave()

        Try

            ' No validation runs when focus moves straight to optValor, so switching between the
            ' two options does not trigger validation of this one.
            If Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If

            supValidaCampo(optMatricula)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Value mode: selection is by verba and a value range, and the generation frame is active.
    ''' </summary>
    Public Sub optValor_Click()

        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            fraGera.Enabled = True

            chkGera.Enabled = True
            chkSubstitui.Enabled = True
            ' The dependent checkboxes follow the Substitui box: a value of 0 disables them and
            ' any nonzero value enables them.
            chkValor.Enabled = chkSubstitui.Value
            chkOcorrencia.Enabled = chkSubstitui.Value
            chkSituacao.Enabled = chkSubstitui.Value
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            LabelPessoa_053.Visible = False
            LabelMatricula_000.Visible = False
            txtNmFuncionario.Visible = False
            txtCdMatricula.Visible = False
            mskSqContrato.Visible = False
            CmdBotaoConsultaEspecifica.Visible = False
            ' The checkbox is hidden and then shown again, so it ends visible. On desktop it is
            ' moved to Top 570 with alignment 0, compared with 225 and 1 in employee mode.
            chkTodasVerbas.Visible = False
            chkTodasVerbas.Visible = True
            supAmbienteDesktop()
            If supAmbienteDesktop() Then
                chkTodasVerbas.Top = 570
                chkTodasVerbas.Alignment = 0
            End If
            mskcdVerba.Visible = True
            txtValorDe.Visible = True
            txtValorAte.Visible = True
            ' Value mode configures trgDataControl rather than trgMovimento: columns 1–4 and 7–13
            ' are shown, while 5, 6 and 16 are hidden.
            trgDataControl.ColumnVisible(1) = True
            trgDataControl.ColumnVisible(2) = True
            trgDataControl.ColumnVisible(3) = True
            trgDataControl.ColumnVisible(4) = True
            trgDataControl.ColumnVisible(5) = False
            trgDataControl.ColumnVisible(6) = False
            trgDataControl.ColumnVisible(7) = True
            trgDataControl.ColumnVisible(8) = True
            trgDataControl.ColumnVisible(9) = True
            trgDataControl.ColumnVisible(10) = True
            trgDataControl.ColumnVisible(11) = True
            trgDataControl.ColumnVisible(12) = True
            trgDataControl.ColumnVisible(13) = True
            trgDataControl.ColumnVisible(16) = False
            trgDataControl.ColumnIndex = 1
            If supAmbienteDesktop() Then
                lblNmFuncionario.Left = mskcdVerba.Left + mskcdVerba.Width + 20
            End If
            Limpa_form()
            ' The two checkbox values are combined with a bitwise Or and then used as a Boolean.
            ' For example, 0 Or 0 = 0 hides the input, and 1 Or 0 = 1 shows it, so the inputs
            ' appear when either box is checked.
            txtValor.Visible = chkSubstitui.Value Or chkGera.Value
            mskDtInicioValidade.Visible = chkSubstitui.Value Or chkGera.Value
            msknrOcorrencia.Visible = chkSubstitui.Value Or chkGera.Value
            cboSituacao.Visible = chkSubstitui.Value Or chkGera.Value
            ' The situation caption simply mirrors the combo's visibility.
            lbSituacao.Visible = cboSituacao.Visible
            mskdtInicioMovto.Visible = chkSubstitui.Value Or chkGera.Value
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optValor_Leave()

        Try

            ' Mirrors optMatricula_Leave: moving straight to optMatricula skips validation of this
            ' option.
            If Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If

            supValidaCampo(optValor)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Verba mode: one verba is entered directly, with its value, dates, occurrence count and
    ''' situation.
    ''' </summary>
    Public Sub optVerba_Click()

        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            fraGera.Enabled = False
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            chkValor.Enabled = False
            chkOcorrencia.Enabled = False
            chkSituacao.Enabled = False

            ' Unlike value mode, both generation boxes are reset to 0, so ReabreArquivo's
            ' value-mode defaults do not apply here.
            chkGera.Value = 0
            chkSubstitui.Value = 0
            sbbButtonBar.Buttons("Seleciona").Enabled = True

            LabelPessoa_053.Visible = False
            LabelMatricula_000.Visible = False
            txtNmFuncionario.Visible = False
            txtCdMatricula.Visible = False
            mskSqContrato.Visible = False
            CmdBotaoConsultaEspecifica.Visible = False
            chkTodasVerbas.Visible = False
            mskcdVerba.Visible = True
            txtValorDe.Visible = True
            txtValorAte.Visible = True
            trgMovimento.ColumnVisible(1) = True
            trgMovimento.ColumnVisible(2) = True
            trgMovimento.ColumnVisible(3) = True
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = False
            trgMovimento.ColumnVisible(6) = False
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnVisible(10) = True
            trgMovimento.ColumnVisible(11) = True
            trgMovimento.ColumnVisible(12) = True
            trgMovimento.ColumnIndex = 1
            ' Columns 1 and 2 become editable and 5 and 6 read-only, the reverse of employee mode.
            trgMovimento.ColumnStyle(1) = 34
            trgMovimento.ColumnStyle(2) = 34
            trgMovimento.ColumnStyle(5) = 8226
            trgMovimento.ColumnStyle(6) = 8208
            trgMovimento.Column.Item(1).Editable = True
            trgMovimento.Column.Item(2).Editable = True
            trgMovimento.Column.Item(5).Editable = False
            trgMovimento.Column.Item(6).Editable = False
            If supAmbienteDesktop() Then
                trgMovimento.ColumnFontStyle(6) = 1
                trgMovimento.ColumnFontStyle(6) = 1
                lblNmFuncionario.Left = mskcdVerba.Left + mskcdVerba.Width + 20
            End If
            Limpa_form()
            ' ColumnIndex is set to 1 again after Limpa_form.
            trgMovimento.ColumnIndex = 1
            txtValor.Visible = True
            mskDtInicioValidade.Visible = True
            msknrOcorrencia.Visible = True
            cboSituacao.Visible = True
            lbSituacao.Visible = True
            ' The movement start date and the value range were shown earlier in this handler but
            ' end hidden. Only the single-entry inputs remain visible.
            mskdtInicioMovto.Visible = False
            txtValorDe.Visible = False
            txtValorAte.Visible = False
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Default range covering every value from 0,00 up to 999999999,99, written with a comma as the
    ''' decimal separator.
    ''' </summary>
    Private Sub SetarValores()

        txtValorDe.Text = "0,00"
        txtValorAte.Text = "999999999,99"

    End Sub

    ''' <summary>
    ''' Runs the load for whichever option is selected, then freezes the selection panel so the
    ''' criteria cannot change while results are shown.
    ''' </summary>
    Private Sub ReabreArquivo()

        If optValor.Value = True Then
            ' In value mode a blank occurrence count defaults to 999.
            If msknrOcorrencia.Text = "" Then
                msknrOcorrencia.Text = "999"
            End If
            If mskdtInicioMovto.Text <> "" Then
                ' The start month is typed as mm/yyyy and checked by prefixing day "01/". For
                ' example, "05/2024" is checked as "01/05/2024". An invalid or empty entry is
                ' replaced by glbDtRef in mm/yyyy form.
                If Not IsDate6("01/" & mskdtInicioMovto.Text) Then
                    mskdtInicioMovto.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
                End If
            Else
                mskdtInicioMovto.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If
            If mskDtInicioValidade.Text <> "" Then
                ' The validity start is a full dd/mm/yyyy date and falls back to glbDtRef in that
                ' format.
                If Not IsDate6(mskDtInicioValidade.Text) Then
                    mskDtInicioValidade.Text = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                End If
            Else
                mskDtInicioValidade.Text = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If
        End If
        ' The hourglass is set before Try and restored in Finally, which also runs after the Exit
        ' Sub below.
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Try
            If optMatricula.Value = True Then

                FuncionarioEspecifico()

            ElseIf optValor.Value = True Then '  Busca do Financeiro

                ' Value mode shows a progress window for the general load and destroys it
                ' afterwards. LocMantemFormAberto is True only while FuncionarioGeralTabela runs.
                InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
                InstanciaProgressoAtualiza("", "Aguarde...", "", "", 0)

                LocMantemFormAberto = True
                DoEvents6()

                FuncionarioGeralTabela()

                InstanciaProgressoDestroi()

                LocMantemFormAberto = False

            Else
                ' Verba mode starts from empty buffers. LocMovimento and ArrayAnterior get 31
                ' slots (0–30) in the first dimension and one in the second, which counts rows,
                ' and the per-row arrays get one slot each. IncluiNovaLinha then adds the entry
                ' row.
                ReDim LocMovimento(30, 0)
                ReDim LocDtInicioValidade(0)
                ReDim locDtFimValidade(0)
                ReDim locInSuspenso(0)
                ReDim ArrayAnterior(30, 0)
                IncluiNovaLinha()

                ' Save and delete depend only on supPermiteGravacao for the form.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)

                ' The grid row count is the upper bound of the second dimension. With bound 1 the
                ' grid gets 1 row and is positioned on it; with bound 0 there are no rows and no
                ' positioning.
                trgMovimento.Rows = UBound6(LocMovimento, 2)

                If (UBound6(LocMovimento, 2) > 0) Then
                    supTGPosicionaUltimaLinha(trgMovimento)
                End If
            End If

            ' Whatever the mode, every option, criterion input and checkbox is disabled, and
            ' Seleciona is turned off.
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            chkValor.Enabled = False
            chkOcorrencia.Enabled = False
            chkSituacao.Enabled = False

            sbbButtonBar.Buttons("Seleciona").Enabled = False
            optMatricula.Enabled = False
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False
            optValor.Enabled = False
            optVerba.Enabled = False
            mskcdVerba.Enabled = False
            txtValor.Enabled = False
            mskDtInicioValidade.Enabled = False
            msknrOcorrencia.Enabled = False
            cboSituacao.Enabled = False
            mskdtInicioMovto.Enabled = False
            txtValorDe.Enabled = False
            txtValorAte.Enabled = False
            LocInCalculoFechado = False
            CmdBotaoConsultaEspecifica.Enabled = False
            Exit Sub
        Finally
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 (True) when both the CREATE and the primary key succeed, and 0 when either fails.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        TabelaTempCria = -1
        On Error GoTo TrataErro
        ' The table name comes from locNomeTabela and is built straight into the statement.
        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL, "
        glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[sequencia] [int] NOT NULL, "
        glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[cdVerba] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[dsVerba] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[vlMovimento] [money] NULL, "
        glbSQL = glbSQL & "[dtInicioMovto] [datetime] NOT NULL, "
        glbSQL = glbSQL & "[dtInicioValidade] [datetime] NULL, "
        glbSQL = glbSQL & "[dtFinalValidade] [datetime] NULL, "
        glbSQL = glbSQL & "[NrOcorrencia] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[NrOcorrido] [smallint] NOT NULL, "
        glbSQL = glbSQL & "[InSuspenso] [varchar] (1) NOT NULL, "
        glbSQL = glbSQL & "[vlAnterior] [money] NULL, "
        glbSQL = glbSQL & "[dsCor] [varChar] (3) NULL, "
        glbSQL = glbSQL & "[CdTipoDocumentoLegal] [SMALLINT] NOT NULL, "
        glbSQL = glbSQL & "[DsTipoDocumentoLegal] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[DtAnoDocumentoLegal] [SMALLINT] NOT NULL, "
        glbSQL = glbSQL & "[NrDocumentoLegal] [varchar] (20) NOT NULL,"
        glbSQL = glbSQL & "[inIncidencia] [varchar] (3) NOT NULL,"
        glbSQL = glbSQL & "[inFerias] [varchar] (3) NOT NULL,"
        glbSQL = glbSQL & "[in13Slr] [varchar] (3) NOT NULL,"
        glbSQL = glbSQL & "[inRescisao] [varchar] (3) NOT NULL,"
        glbSQL = glbSQL & "[inVlIntegralProp] [varchar] (3) NOT NULL,"
        glbSQL = glbSQL & "[cdAtoPessoal] [SMALLINT] NOT NULL, "
        glbSQL = glbSQL & "[dsSituacao] [varchar] (50) NOT NULL, "
        glbSQL = glbSQL & "[cdMatriculaFormatada] [varchar] (20) NULL) "

        ' The empty Then branch means a failed CREATE skips the primary key step and falls through
        ' into TrataErro, which sets the result to 0.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SUCorTabelaTEMP, glbPlataforma) Then
        Else
            ' The clustered key on matrícula, contract, sequencia and dtInicioMovto rejects a
            ' second row with the same four values.
            glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdMatricula,sqContrato,sequencia,dtInicioMovto)"

            ' A failed ALTER sets the result to False, which is 0, before leaving.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SUCorTabelaTEMP, glbPlataforma) Then TabelaTempCria = False

            Exit Function
        End If

' Reached by a runtime error through On Error or by falling through after a failed CREATE. Either
' way the result is 0.
TrataErro:
        TabelaTempCria = 0
        Resume Next

    End Function

    ''' <summary>
    ''' Drops the table in locNomeTabela and the table in LocNomeTabela2. Neither result is checked,
    ''' so the second drop is attempted whatever happened to the first.
    ''' </summary>
    Private Sub TabelaTempDestroi()

        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SUCorTabelaTEMP, glbPlataforma) Then
        End If

        glbSQL = "Drop Table " & LocNomeTabela2
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SUCorTabelaTEMP, glbPlataforma) Then
        End If

    End Sub

    Public Sub trgDataControl_DblClick()

        Try

            If optMatricula.Value Then

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Colours each cell of trgDataControl from the marker in column 15 of the row being painted.
    ''' </summary>
    Public Sub trgDataControl_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try

            ' ReferenceRow must point at the painted row so that ColumnText(15) reads that row and
            ' not the current one.
            trgDataControl.ReferenceRow = Row
            ' "Sim" and "Mov" each give black text on a different background. Both tests read the
            ' same column, so at most one applies, and any other value leaves the colours
            ' unchanged.
            If "Sim" = trgDataControl.ColumnText(15) Then
                FgColor = 0
                BgColor = 8454143
            End If
            If "Mov" = trgDataControl.ColumnText(15) Then
                FgColor = 0
                BgColor = 14745599
            End If

            Exit Sub

        Catch ex As Exception


        End Try


    End Sub

End Class
