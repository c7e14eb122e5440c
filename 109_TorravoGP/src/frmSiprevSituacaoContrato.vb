' Edits the list of contract situation codes in an editable grid, looks codes up in the
' situacaocontrato table, and saves the list inside one transaction. On load the form creates the
' data object, builds the grid, hands the grid's Dados to the data object, and then fills it
' through Carrega. Cell validation rejects a code that is already used on another row or that
' BuscaSituacaoContrato does not find. The Grava button is enabled only after a valid code is
' entered or a row is deleted. Grava saves and clears the form, while Limpa reloads the grid and
' places the cursor on the last row.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum

Class frmSiprevSituacaoContrato
    Inherits frmBase

    ''' <summary>
    ''' Data object that loads, checks and saves the codes. After subInicializaGrid it works on the
    ''' grid's Dados.
    ''' </summary>
    Private glfSituacaoContrato As clsSiprevSituacaoContrato
    ''' <summary>
    ''' Declared WithEvents so the ClickButton and ValidateCell events reach the handlers below.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData

    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)
            glfSituacaoContrato = New clsSiprevSituacaoContrato

            ' Must come before subCarregaGrid, which uses the glfGrid and Dados created here.
            Call subInicializaGrid()
            Call subCarregaGrid()

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)
            Exit Sub

        End Try

    End Sub

    Private Sub subCarregaGrid()

        ' The grid is rebuilt only when Carrega reports success. Otherwise it keeps its current
        ' contents.
        If glfSituacaoContrato.Carrega Then

            glfGrid.Dados.Insert()

            glfGrid.MontaGrid()

            glfGrid.Atualiza()

        End If

    End Sub

    Private Sub subInicializaGrid()

        trgSituacaoContrato.Clear()

        glfGrid = New SULibrary.clsGridData

        ' The data object and the grid then use the same Dados. Rows loaded by Carrega appear in
        ' the grid, and the validation loop can walk the grid rows.
        glfSituacaoContrato.Dados = glfGrid.Dados
        glfGrid.Grid = trgSituacaoContrato
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True

        trgSituacaoContrato.ExitMode = SUControls.SUGridSelectionExitMode.ExitColumn

        With glfGrid

            .AdicionaColuna("CD_SITUACAO_CONTRATO", enuGridColumnType.Inteiro, "Código")
            With .ColunaPorNome("CD_SITUACAO_CONTRATO")
                .Editavel = True
                .ExibirBotaoConsulta = True
                .Obrigatorio = True
                .Tamanho = 8
                ' The mask allows at most four digits, so codes run from 0 to 9999.
                .Mascara = "####"
                .AlinhamentoTitulo = SUControls.SUGridAlignment.RightJustify
                .AlinhamentoConteudo = SUControls.SUGridAlignment.RightJustify
            End With

            .AdicionaColuna("dsSituacaoContrato", enuGridColumnType.Texto, "Descrição")
            With .ColunaPorNome("dsSituacaoContrato")
                ' The description is read-only and is never typed in this grid.
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = True
                .Tamanho = 30
                .Mascara = "##"
                .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftJustify
                .AlinhamentoConteudo = SUControls.SUGridAlignment.LeftJustify
            End With

            .MontaGrid()
            .Atualiza()

        End With

    End Sub

    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try

            ' Cleared first so that a lookup closed without a choice leaves it empty and writes
            ' nothing.
            glbItemSelect = ""
            glfGrid.Dados.Index = glfGrid.Grid.RowIndex

            Select Case ColumnName

                Case "CD_SITUACAO_CONTRATO"
                    ' These globals tell supConsultaTabela which table to show and how. After the
                    ' lookup, the chosen cdSituacaoContrato comes back in glbItemSelect.
                    glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Situação do Contrato"
                    glbNomeTabela = "situacaocontrato"
                    glbCampo = "cdSituacaoContrato @dsSituacaoContrato"

                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "10 20"
                    glbRetorno = "cdSituacaoContrato"
                    glbSQL = "SELECT cdSituacaoContrato, dsSituacaoContrato FROM situacaocontrato"

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        glfGrid.Dados(ColumnName).AsInteger = glbItemSelect
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        ' Sends TAB so the cursor leaves the filled code cell.
                        modRotinas.SendKeys("{TAB}", True)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)
            Exit Sub

        End Try

    End Sub

    Private Sub glfGrid_CellValidate(ByVal Row As Integer,
                                     ByVal col As Short,
                                     ByVal ColumnName As String,
                                     ByVal Value As String,
                                     ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Try

            glfSituacaoContrato.Dados.Index = trgSituacaoContrato.RowIndex

            Select Case ColumnName

                Case "CD_SITUACAO_CONTRATO"
                    ' Scans every row for the typed code and skips the row being edited, so a code
                    ' does not match itself. Example: rows 1 and 2 hold 5 and 7, and 5 is typed on
                    ' row 3. Row 1 matches, so the edit is cancelled and Index returns to Row.
                    glfSituacaoContrato.Dados.MoveFirst()

                    Do While Not glfSituacaoContrato.Dados.EOF

                        If glfSituacaoContrato.Dados("CD_SITUACAO_CONTRATO").AsInteger = Value And Not glfSituacaoContrato.Dados.Index = trgSituacaoContrato.RowIndex Then
                            supSMsgBox("Código já informado!", 48)
                            Cancel = True
                            glfSituacaoContrato.Dados.Index = Row
                            Exit Sub
                        End If

                        glfSituacaoContrato.Dados.MoveNext()
                    Loop

                    ' The scan left Index at EOF, so it is put back on the edited row before the
                    ' lookup and AtualizaLinha.
                    glfSituacaoContrato.Dados.Index = Row

                    If Not glfSituacaoContrato.BuscaSituacaoContrato(Value) Then
                        supSMsgBox("Situação do Contrato não cadastrada.", 48)
                        Cancel = True
                        Exit Sub
                    Else
                        ' Grava is re-evaluated only for a non-blank code that was found.
                        If Trim(Value) <> "" Then
                            Me.sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                        End If
                    End If

            End Select

            'grava a linha

            glfGrid.AtualizaLinha(Row)

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)
            Exit Sub

        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim objSQL As New clsSiprevSituacaoContrato

        ' Uses On Error instead of Try so that the handler can Resume and retry the failing
        ' statement.
        On Error GoTo atualiza_err

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' Grava receives the record set positioned on its first row.
        glfGrid.Dados.MoveFirst()

        If Not objSQL.Grava(glfGrid.Dados, sbbButtonBar) Then
            supRollback()
        End If

        supCommitTrans()

        Call supLimpaForm(Me)

        Exit Sub

atualiza_err:

        ' supVerificaErro chooses the recovery. 1 retries the statement, 2 clears the form, and
        ' any other result only restores the mouse pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
            Case Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Call subCarregaGrid()
            Call supVoltaCampo(trgSituacaoContrato)
            trgSituacaoContrato.ColumnIndex = 1
            ' Setting RowIndex to Count places the cursor on the last row, in the first column.
            trgSituacaoContrato.RowIndex = glfGrid.Dados.Count

            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch Ex As Exception

            supTrataErro(Err, Nothing)
            Exit Sub

        End Try

    End Sub

    Private Sub trgSituacaoContrato_RowDelete(ByVal Row As Integer) Handles trgSituacaoContrato.RowDelete

        Try

            ' A deletion changes the data, so whether saving is allowed is checked again.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        Catch ex As Exception

            supTrataErro(Err, Nothing)
            Exit Sub

        End Try

    End Sub
End Class
