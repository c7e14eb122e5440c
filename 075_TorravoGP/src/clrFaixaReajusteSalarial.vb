' Maintains a table of salary bands, each an upper salary limit with its adjustment percentage,
' through an in-memory grid that mirrors the FaixaReajusteSalarial table. Form_Load builds the
' grid with InicializaGrid before Limpa_form and CarregaGrid use it. The user types a value and a
' percentage. Leaving the percentage field pushes the pair into the grid through
' MostraDadosNoGrid. Double-clicking a row copies it back into the fields and enters edit mode,
' tracked by locAlterou and locRow. Grava rewrites the whole table from the grid in one
' transaction. Exclui empties the table, and Imprime lists it ordered by value.
Option Strict Off
Option Explicit On

Imports GPCS.modNPROGLOBAL
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUFMT
Imports SULibrary.modSUPASS
Imports SULibrary.modSURELATO
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUTRACE
Imports SULibrary.modSUVARS
Imports SULibrary.modSUWIZ
Imports SULibrary.modSUPRINT
Imports SULibrary.clsSUException
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrFaixaReajusteSalarial
    Inherits SUControlador

#Region " Declarações de variáveis, objetos e controles usados na tela "

    ''' <summary>
    ''' The working copy of all bands. Grava treats it as the complete content of the table, so a
    ''' row missing here is deleted from the database on save.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Holds True (-1) after a double-click selects a row for editing, and 0 otherwise.
    ''' MostraDadosNoGrid reads it to choose between editing the selected row and appending a new
    ''' one.
    ''' </summary>
    Dim locAlterou As Int16

    ''' <summary>
    ''' Grid row chosen by the double-click. VerificaValorInformado excludes this row from the
    ''' duplicate check, so re-entering a row's own value is accepted.
    ''' </summary>
    Dim locRow As Int16

    ''' <summary>
    ''' Compared with the typed value in MostraDadosNoGrid to decide whether the edited row is
    ''' updated in place.
    ''' </summary>
    Dim locVlFaixaSalarial As Int16

    Dim locRetorno As Int16

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents grdRegistros As SUControls.ISUGrid

    Public WithEvents txtVlFaixaSalarial As SUControls.ISUMask

    Public WithEvents txtPcReajusteFaixa As SUControls.ISUMask

#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' The base class keeps the form, which is later reached as Form for permission checks and
        ' the active-control test.
        MyBase.New(parForm)
    End Sub

#Region " Procedimentos de Grid "

    ''' <summary>
    ''' Carrega o grid com as faixas salariais gravadas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CarregaGrid()

        Dim rscFaixaRS As DAORecordset

        ' Grava is first enabled according to the user's save permission. Callers such as
        ' sbbButtonBar_Limpa may switch it off again after loading.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

        ' If the recordset cannot be opened, the method returns before Atualiza. The grid keeps
        ' whatever the caller left in it, which after Limpa_form is empty.
        If Not supCreateRecordset("FaixaReajusteSalarial", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rscFaixaRS) Then Exit Sub

        Try
            If Not rscFaixaRS.EOF Then
                ' Exclui is enabled only when the table has rows, because that button removes
                ' every band at once.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                While Not rscFaixaRS.EOF
                    glfGrid.Dados.Insert()
                    ' The stored value goes through a two-decimal format and back to Decimal, so
                    ' the grid holds it with at most two decimal places.
                    glfGrid.Dados.FieldByName("vlFaixaSalarial").AsCurrency = CDec(Format6(rscFaixaRS("vlFaixaSalarial").Value, "0.00", 0, 0))
                    ' The percentage is formatted with six decimals and padded by the
                    ' eleven-character @ mask before CDec turns the text back into a number. The
                    ' same pair of formats is used when printing.
                    glfGrid.Dados.FieldByName("PcReajusteFaixa").AsCurrency = CDec(Format6(Format6(CDbl(rscFaixaRS("PcReajusteFaixa").Value), "###0.000000", 0, 0), "@@@@@@@@@@@", 0, 0))
                    rscFaixaRS.MoveNext()
                End While
            End If
        Finally
            ' Closing in Finally releases the recordset even if a row conversion throws. The
            ' exception still reaches the caller's handler.
            rscFaixaRS.Close()
        End Try

        ' Redraws the grid from Dados once, after all rows are inserted. An empty table simply
        ' shows no rows.
        glfGrid.Atualiza()

    End Sub

    ''' <summary>
    ''' Critica quando uma linha do grid é excluída
    ''' </summary>
    ''' <param name="Row"></param>
    ''' <remarks></remarks>
    Public Sub grdRegistros_RowDelete(ByVal Row As Integer)

        Try
            ' Moves the data cursor to the row the grid reports before deleting, so Delete removes
            ' the row the user acted on.
            glfGrid.Dados.Index = grdRegistros.RowIndex
            glfGrid.Dados.Delete()
            glfGrid.Atualiza()

            'deve ser modicado aqui, pois o registro sempre é excluído junto com o botão
            sbbButtonBar.Buttons("Grava").Enabled = True

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Evento que acontece quando uma linha do grid é mudada
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub grdRegistros_RowChange()

        Try

            ' Keeps Dados.Index following the grid selection, so later operations on the current
            ' row act on the highlighted one.
            glfGrid.Dados.Index = grdRegistros.RowIndex

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region

#Region " Procedimento referente aos botões do_form (atualizações) "

    ''' <summary>
    ''' Botão Exclui
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbbButtonBar_Exclui()

        Dim ssSQL As String

        Try

            ' A refused confirmation or a missing authorisation leaves without touching the
            ' database. Finally still returns focus to the value field.
            If Not supConfirmaExclusao() Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' There is no WHERE clause, so the command removes every band, not only the selected
            ' row.
            ssSQL = "Delete from FaixaReajusteSalarial"

            supBeginTrans()
            Try
                If Not supCreateRecordset(ssSQL, 0, modComum.glbDataBaseEmpresa _
                        , modComum.glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) _
                        Then
                    ' A failed command is rolled back and the method exits without logging or
                    ' clearing the form.
                    supRollback()
                    Exit Sub
                Else
                    supCommitTrans()
                End If
            Catch
                ' An exception also rolls back, then is rethrown to the outer Catch for reporting.
                supRollback()
                Throw
            End Try

            ' Logged only after the commit succeeds.
            supLogAtualizacao(sbbButtonBar.Menu, " EXC Faixa Reajuste Salarial")

            ' The table is now empty, so clearing the fields and grid is enough and no reload is
            ' needed.
            Limpa_form()

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        Finally
            supVoltaCampo(txtVlFaixaSalarial)
        End Try

    End Sub
    ''' <summary>
    ''' Botão Grava
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbbButtonBar_Grava()

        'sempre limpa os dados antes de gravar
        'simplifica a gravação, sempre faz o insert

        Dim ssSQL As String
        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()
            Try
                ' Delete-all followed by re-inserting every grid row makes the table equal to the
                ' grid. Any failed insert rolls back the delete as well, leaving the previous
                ' content intact.
                If Not supCreateRecordset("DELETE FROM FaixaReajusteSalarial", 0, modComum.glbDataBaseEmpresa _
                                       , modComum.glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) _
                                           Then
                    supRollback()
                    Exit Sub
                End If

                ' With an empty grid only the delete runs, so saving commits an empty table.
                If glfGrid.Dados.Count > 0 Then
                    glfGrid.Dados.MoveFirst()
                    While Not glfGrid.Dados.EOF
                        ' Both numbers are concatenated into the SQL as literals after
                        ' supConverteNumeroFormatoAmericano.
                        ssSQL = "INSERT INTO FaixaReajusteSalarial (" & "VlFaixaSalarial, " & "PcReajusteFaixa) " & " VALUES (" & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("VlFaixaSalarial").AsString) & ", " & supConverteNumeroFormatoAmericano(glfGrid.Dados.FieldByName("PcReajusteFaixa").AsString) & ")"
                        If Not supCreateRecordset(ssSQL, 0, modComum.glbDataBaseEmpresa _
                            , modComum.glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) _
                            Then
                            supRollback()
                            Exit Sub
                        End If
                        glfGrid.Dados.MoveNext()
                    End While
                End If

                ' Commit happens only after every row is inserted.
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            supLogAtualizacao(sbbButtonBar.Menu, " ALT Faixa Reajuste Salarial")

            ' Reloads the grid from the table just written and disables Grava, so the screen shows
            ' exactly what was saved.
            sbbButtonBar_Limpa()

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Botão Imprime
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbbButtonBar_Imprime()

        Dim rscFaixaRS As DAORecordset

        Try

            ' Rows come ordered by value, matching the order the grid keeps.
            If Not supCreateRecordset("SELECT * FROM FaixaReajusteSalarial ORDER BY VlFaixaSalarial", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dinâmico, glbPlataforma, rscFaixaRS) Then Exit Sub

            Try
                With rscFaixaRS
                    If .EOF Then
                        ' An empty table only produces a message. The inner Finally still closes
                        ' the recordset.
                        supSMsgBox("Tabela Vazia.", vbExclamation)
                        Exit Sub
                    End If

                    ' The header carries the company name and the reference month. If report setup
                    ' fails, nothing is printed.
                    If Not supInicializaRelatorio(36, "<@" & modComum.glbNomeEmpresa & "@><@" & Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

                    ' Printing stops early when the user cancels the report. supFinalizaRelatorio
                    ' still runs afterwards.
                    While Not .EOF AndAlso Not glbRelatorioCancelado
                        'Coluna 1
                        glbColunas(1).dsTexto = Format6(rscFaixaRS("vlFaixaSalarial").Value, "0.00", 0, 0)
                        'Coluna 2
                        glbColunas(2).dsTexto = " "
                        'Coluna 3
                        glbColunas(3).dsTexto = Format6(Format6(CDbl(rscFaixaRS("PcReajusteFaixa").Value), "###0.000000", 0, 0), "@@@@@@@@@@@", 0, 0)

                        ' Column 2 is left as a single space, so each detail line shows only the
                        ' value and the percentage.
                        supMontaImprimeLinhaDetalhe()

                        .MoveNext()
                    End While
                End With

                supFinalizaRelatorio(Nothing)
            Finally
                rscFaixaRS.Close()
            End Try

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        Finally
            supVoltaCampo(txtVlFaixaSalarial)
        End Try

    End Sub
    ''' <summary>
    ''' Botão Limpa
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbbButtonBar_Limpa()
        Try

            ' Clearing before loading prevents CarregaGrid from appending the table's rows to rows
            ' already in the grid.
            Limpa_form()
            CarregaGrid()
            ' Disabled after CarregaGrid, which may have enabled it, because nothing is unsaved
            ' right after a reload.
            sbbButtonBar.Buttons("Grava").Enabled = False

            supVoltaCampo(txtVlFaixaSalarial)

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Evento load do_form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Form)

            'inicializações do_form

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Must run before Limpa_form and CarregaGrid, which both use glfGrid. CarregaGrid does
            ' not check for Nothing.
            Call InicializaGrid()

            Call Limpa_form()
            Call CarregaGrid()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Inicializa propriedades do grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InicializaGrid()
        'data uso: 29/11/2005
        'nome do procedimento: InicializaGrid
        'sintaxe: InicializaGrid()
        'parametros:

        'referencias do_form: grid com faixas salariais

        glfGrid = New clsGridData
        glfGrid.Grid = grdRegistros
        ' Sorting by value keeps the bands in ascending order of salary limit.
        glfGrid.Dados.OrderBy("vlFaixaSalarial")

        ' Cells are not editable and rows cannot be inserted from the grid itself. New bands
        ' arrive only through the text fields, while row deletion through the grid stays allowed.
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.Editavel = False
        'Controla o comportamento do grid
        If supAmbienteDesktop() Then
            With grdRegistros
                .ExitMode = SUGridSelectionExitMode.SUColumn
                .ExtendLastColumn = True
            End With
        End If

        grdRegistros.Editable = False

        'inicialização do grid será feita aqui
        glfGrid.AdicionaColuna("vlFaixaSalarial", enuGridColumnType.enuBanco, "Faixa Salarial Até")
        With glfGrid.ColunaPorNome("vlFaixaSalarial")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            ' Both columns use the same size, width and right alignment, so values and percentages
            ' line up.
            .Tamanho = 28
            .Largura = 28
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.SU_ALIGNMENT_RIGHT
            .AlinhamentoTitulo = SUGridAlignment.SU_ALIGNMENT_CENTER
        End With

        'inicialização do grid será feita aqui
        glfGrid.AdicionaColuna("PcReajusteFaixa", enuGridColumnType.enuBanco, "Percentual")
        With glfGrid.ColunaPorNome("PcReajusteFaixa")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 28
            .Largura = 28
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = SUGridAlignment.SU_ALIGNMENT_RIGHT
            .AlinhamentoTitulo = SUGridAlignment.SU_ALIGNMENT_CENTER
        End With

        ' Builds the grid from the columns declared above, so it has to come after them.
        glfGrid.MontaGrid()

    End Sub

    ''' <summary>
    ''' Evento DblClick do grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub grdRegistros_DblClick()
        'nome do procedimento: grdRegistro_DblClick
        'sintaxe: grdRegistro_DblClick()
        'parametros:
        'obejtivo: Entrar em modo de edicao de registro

        Try

            ' With no rows there is nothing to edit, so only a beep is given.
            If glfGrid.Dados.Count = 0 Then
                Call Beep()
                Exit Sub
            End If

            glfGrid.Dados.Index = grdRegistros.RowIndex
            sbbButtonBar.Buttons("Exclui").Enabled = True

            ' The selected row's values are copied to the fields for editing. Exclui becomes
            ' available and edit mode starts on this row.
            txtVlFaixaSalarial.Text = glfGrid.Dados.FieldByName("vlFaixaSalarial").AsString

            txtPcReajusteFaixa.Text = glfGrid.Dados.FieldByName("PcReajusteFaixa").AsString

            locAlterou = True
            locRow = grdRegistros.RowIndex

            supVoltaCampo(txtVlFaixaSalarial)

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try


    End Sub

#End Region

#Region " Procedimentos internos do_form "

    Private Sub Limpa_form()

        'data uso: 22/11/2005
        'nome do procedimento: Limpa_form
        'sintaxe: Call Limpa_form()
        'parametros:
        'obejtivo: Inicializacao de variaveis e zeramento dtos campos
        'note que, por poder ser chamada por ENVIRONMENT inicial, esta rotina nao poderá conter
        'qualquer inclusao de registros no banco de dados.
        Try

            ' Leaves edit mode, so the next entry is treated as a new band.
            locRow = 0
            locAlterou = 0

            txtVlFaixaSalarial.Clear()
            txtPcReajusteFaixa.Clear()

            ' The check lets this routine run before InicializaGrid has created glfGrid.
            If Not glfGrid Is Nothing Then
                glfGrid.Dados.DeleteAll()
                glfGrid.Atualiza()
            End If

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub MostraDadosNoGrid()

        ' In edit mode the current row is replaced. Otherwise a new band is appended.
        If locAlterou = True Then

            locAlterou = 0
            locRow = 0

            ' Positions on the grid's current row, which is the one double-clicked unless the
            ' selection changed since.
            glfGrid.Dados.Index = grdRegistros.RowIndex

            ' Updates in place when the value equals locVlFaixaSalarial or the grid holds a single
            ' row. Otherwise the current row is deleted and a new row is inserted with the typed
            ' pair.
            If CDbl(txtVlFaixaSalarial.Text) = locVlFaixaSalarial Or (glfGrid.Dados.Count = 1) Then
                glfGrid.Dados.FieldByName("vlFaixaSalarial").AsCurrency = CDbl(txtVlFaixaSalarial.Text)
                glfGrid.Dados.FieldByName("PcReajusteFaixa").AsCurrency = CDbl(txtPcReajusteFaixa.Text)
            Else
                glfGrid.Dados.Delete()
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("vlFaixaSalarial").AsCurrency = CDbl(txtVlFaixaSalarial.Text)
                glfGrid.Dados.FieldByName("PcReajusteFaixa").AsCurrency = CDbl(txtPcReajusteFaixa.Text)
            End If

        Else

            'económico: não seleciona o registro, insere diretamente
            glfGrid.Dados.Insert()
            ' New bands are inserted without checking the current selection. Their position is
            ' fixed by the OrderBy below.
            glfGrid.Dados.FieldByName("vlFaixaSalarial").AsCurrency = CDbl(txtVlFaixaSalarial.Text)
            glfGrid.Dados.FieldByName("PcReajusteFaixa").AsCurrency = CDbl(txtPcReajusteFaixa.Text)

        End If

        ' Emptying the fields readies them for the next band.
        txtVlFaixaSalarial.Clear()
        txtPcReajusteFaixa.Clear()

        ' Re-sorting after every change keeps the grid ascending. For example, entering 500 when
        ' 1000 and 2000 exist places it first.
        glfGrid.Dados.OrderBy("vlFaixaSalarial")
        glfGrid.Atualiza()

        supVoltaCampo(txtVlFaixaSalarial)

    End Sub

#End Region

#Region " Procedimentos dos controles do_form "

    Public Sub txtPcReajusteFaixa_Enter()

        Try

            ' Strips the mask on entry, so the user edits the bare number.
            txtPcReajusteFaixa.Text = supTiraMascara(txtPcReajusteFaixa.Text, locRetorno)

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    Public Sub txtPcReajusteFaixa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            ' Special keys are handed to the shared routine for the field.
            Call supVerificaTeclasEspeciais(txtPcReajusteFaixa, KeyCode)
        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtPcReajusteFaixa_Leave()

        Try

            ' Failing validation leaves without updating the grid.
            If Not supValidaCampo(txtPcReajusteFaixa) Then Exit Sub

            ' An empty field becomes zero and is then rejected below, so a percentage is required.
            If txtPcReajusteFaixa.Text = "" Then txtPcReajusteFaixa.Text = "0,000000"

            ' A zero percentage is refused and focus returns to the field.
            If CDbl(txtPcReajusteFaixa.Text) = 0 Then
                supSMsgBox("Percentual deve ser maior que ZEROS.", vbExclamation)
                supVoltaCampo(txtPcReajusteFaixa)
                Exit Sub
            End If

            ' Leaving the percentage field is what commits the pair to the grid. The value field's
            ' Leave only validates.
            MostraDadosNoGrid()

            ' Enables saving because the grid now differs from the table.
            sbbButtonBar.Buttons("Grava").Enabled = True

            ' Returning to the value field starts the next band.
            supVoltaCampo(txtVlFaixaSalarial)

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtVlFaixaSalarial_Enter()

        Try

            txtVlFaixaSalarial.Text = supTiraMascara(txtVlFaixaSalarial.Text, locRetorno)

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    Public Sub txtVlFaixaSalarial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlFaixaSalarial, KeyCode)

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtVlFaixaSalarial_Leave()

        Try

            ' Moving into the grid skips validation, so selecting or double-clicking a row is not
            ' blocked by the value checks.
            If Form.ActiveControl6 Is grdRegistros Then Exit Sub

            If Not supValidaCampo(txtVlFaixaSalarial) Then Exit Sub

            ' An empty value becomes "0,00".
            If txtVlFaixaSalarial.Text = "" Then txtVlFaixaSalarial.Text = "0,00"

            ' Zero is normalised and accepted without the duplicate check.
            If CDbl(txtVlFaixaSalarial.Text) = 0 Then
                txtVlFaixaSalarial.Text = "0,00"
                Exit Sub
            End If

            ' Another row with the same value is refused and focus returns, since each band limit
            ' appears only once.
            If VerificaValorInformado(txtVlFaixaSalarial.Text) = True Then
                supSMsgBox("Valor já Informado.", vbExclamation)
                supVoltaCampo(txtVlFaixaSalarial)
                Exit Sub
            End If

        Catch Exc As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Função que verifica se o valor informado é um valor da faixa salarial.
    ''' </summary>
    ''' <param name="PValor"></param>
    ''' <returns>-1 caso encontrar, 0 caso contrário</returns>
    ''' <remarks></remarks>
    Private Function VerificaValorInformado(ByVal PValor) As Int16

        Dim locLinha As Int16

        ' A value of -1 means no match.
        locLinha = -1

        ' On a match, Dados.Index points at the found row and is read next. The cursor stays on
        ' that row afterwards.
        If glfGrid.Dados.LocateWhere("vlFaixaSalarial = " & supConverteNumeroFormatoAmericano(txtVlFaixaSalarial.Text), True) Then

            locLinha = glfGrid.Dados.Index

        End If

        ' Example: editing row 3 (locRow = 3) and typing its own value finds index 3 and returns
        ' False. The same value found at index 1 returns True.
        VerificaValorInformado = (locLinha > -1 AndAlso locLinha <> locRow)
    End Function

#End Region


End Class
