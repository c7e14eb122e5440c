' Maintains the numbered list of duty descriptions stored in CargoAtribuicoes for one position
' code and one function code, where a function code of a single space stands for all functions of
' the position. The user fixes the position in mskCdCargo and then the function in txtcdFuncao;
' each Leave handler validates and locks its field, and the function's Leave loads the rows into
' glfAtribuicoes, a 1-based array that the grid reads through Fetch and edits through
' CellValidate, RowInsert and RowDelete. Grava replaces the stored rows with the array in one
' transaction, Exclui deletes them and Imprime prints them. Lookups fill shared glb settings, call
' the consultation routine and read the chosen code back from glbItemSelect.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class clrAtribuicoes
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' First-paint flag: Form_Load sets it to -1 so that Form_Paint clears the form exactly once
    ''' and then sets it to 0.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' Rows shown in the grid, indexed from 1 so that a grid row number is also the array index;
    ''' element 0 is a spare slot whose empty campo1 makes IncluiNovaLinha number the first row 1.
    ''' campo1 holds the sequence and campo2 the description.
    ''' </summary>
    Private glfAtribuicoes() As typQualquer
    ''' <summary>
    ''' Copy of glbItemSelect taken at load, before the lookups below overwrite that shared value.
    ''' </summary>
    Private glfChamada As String = ""

    Public WithEvents cmdCargoCadastrado As SUControls.ISUCommandButton
    Public WithEvents mskCdCargo As SUControls.ISUMask
    Public WithEvents txtcdFuncao As SUControls.ISUMask
    Public WithEvents cmdFuncaoCadastrada As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents TrgAtribuicoes As SUControls.ISUGrid
    Public WithEvents lbldsCargo As SUControls.ISULabel
    Public WithEvents lbldsFuncao As SUControls.ISULabel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Lookup limited to positions that already have duties, because the query joins Cargo to
    ''' CargoAtribuicoes and DISTINCT keeps one row per position.
    ''' </summary>
    Public Sub cmdCargoCadastrado_Click()
        Try
            ' The button stays disabled while the consultation is open so a second click cannot
            ' start another one.
            cmdCargoCadastrado.Enabled = False
            glbTituloConsulta = "Cargo/Atribuições"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargoGrupo] [dsCargoGrupo] [CdCargo] [DsCargo]"
            glbNomeColunas = "[Grupo] [Descrição] [Cargo] [Descrição]"
            glbTamanhoColunas = "6 30 7 30"
            glbRetorno = "CdCargo"
            glbSQL = "SELECT DISTINCT dsCargoGrupo, Cargo.*
                    FROM Cargo,CargoGrupo, CargoAtribuicoes
                    WHERE CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo AND Cargo.cdCargo = CargoAtribuicoes.cdCargo
                    ORDER BY DsCargo"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            cmdCargoCadastrado.Enabled = True

            ' A chosen code is written into the field and TAB is sent so that mskCdCargo_Leave
            ' runs and validates it; glbItemSelect is then reset so a later lookup does not reuse
            ' it.
            If glbItemSelect <> "" Then
                mskCdCargo.Text = CStr(glbItemSelect)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            Else
                If mskCdCargo.Enabled Then
                    supVoltaCampo(mskCdCargo)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Plain position lookup through ConsultaTabela, with no restriction on whether duties exist;
    ''' the chosen code goes through the same TAB-driven validation as the button lookup.
    ''' </summary>
    Public Sub mskCdCargo_ButtonClick()
        Try
            ConsultaTabela("Cargo", "")

            If glbItemSelect <> "" Then
                mskCdCargo.Text = CStr(glbItemSelect)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every function of the position currently typed in mskCdCargo. Val turns an empty or
    ''' non-numeric position into 0, so the list then comes back empty instead of failing.
    ''' </summary>
    Public Sub txtcdFuncao_ButtonClick()
        Try
            glbTituloConsulta = "Função"
            glbNomeTabela = "CargoFuncao"
            glbCampo = "[CdCargo][DsCargo][cdFuncao][dsFuncao]"
            glbNomeColunas = "[Cargo][Descrição][Função][Descrição]"
            glbTamanhoColunas = "6 30 6 30"
            glbRetorno = "cdFuncao"
            glbSQL = $"SELECT CargoFuncao.cdFuncao, CargoFuncao.dsFuncao, Cargo.*
                    FROM Cargo, CargoFuncao
                    WHERE Cargo.cdCargo = {Val(mskCdCargo.Text)}
                        AND Cargo.cdCargo = CargoFuncao.cdCargo
                    ORDER BY DsCargo, dsFuncao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            cmdFuncaoCadastrada.Enabled = True

            If glbItemSelect <> "" Then
                txtcdFuncao.Text = CStr(glbItemSelect)
                ' The field is enabled and focused before TAB is sent, so focus leaves txtcdFuncao
                ' and its Leave handler validates the chosen code and loads the grid.
                txtcdFuncao.Enabled = True
                supVoltaCampo(txtcdFuncao)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every stored duty of the current position and function. Declining the confirmation
    ''' clears the whole form, while failing the authorization check only returns and keeps the
    ''' screen as it is.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not supConfirmaExclusao() Then
                supLimpaForm(Form)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' The delete runs inside its own transaction: a false result rolls back and returns,
            ' and an exception rolls back and is rethrown so the outer handler reports it through
            ' supTrataErro.
            Try
                supBeginTrans()

                ' Only rows with sqAtribuicao above zero are removed; the load and print queries
                ' use the same filter, so rows numbered 0 or below never appear on this screen.
                ' The function code is quoted with doubled single quotes.
                If Not supCreateRecordset($"DELETE FROM CargoAtribuicoes
                        WHERE CargoAtribuicoes.cdCargo = {Val(mskCdCargo.Text)}
                            AND CargoAtribuicoes.cdFuncao = '{Replace(txtcdFuncao.Text, "'", "''")}'
                            AND sqAtribuicao > 0", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbExecute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC Atribuições-Cargo:" & mskCdCargo.Text & " Função: " & txtcdFuncao.Text)

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try
            ' Reached only after a commit, so the form is not cleared when the delete fails.
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Lists the functions of the current position that already have duties. The UNION adds a row
    ''' with code ' ' and description 'Todas' only when duties are stored under the blank function.
    ''' ds1 aliases the position description so the combined result can be ordered by it.
    ''' </summary>
    Public Sub cmdFuncaoCadastrada_Click()
        Try
            cmdFuncaoCadastrada.Enabled = False
            glbTituloConsulta = "Cargo Função/Atribuições"
            glbNomeTabela = "CargoFuncao"
            glbCampo = "[CdCargo] [DsCargo] [cdFuncao] [dsFuncao]"
            glbNomeColunas = "[Cargo] [Descrição] [Função] [Descrição]"
            glbTamanhoColunas = "6 30 7 30"
            glbRetorno = "cdFuncao"
            glbSQL = $"SELECT CargoFuncao.cdFuncao, CargoFuncao.dsFuncao, Cargo.dsCargo AS ds1, Cargo.*
                    FROM Cargo, CargoFuncao, CargoAtribuicoes
                    WHERE Cargo.cdCargo = {Val(mskCdCargo.Text)}
                        AND Cargo.cdCargo = CargoFuncao.cdCargo
                        AND Cargo.cdCargo = CargoAtribuicoes.cdCargo
                        AND CargoFuncao.cdFuncao = CargoAtribuicoes.cdFuncao
                    UNION
                    SELECT ' ' AS cdFuncao, 'Todas' AS dsFuncao, Cargo.dsCargo AS ds1, Cargo.*
                        FROM Cargo, CargoAtribuicoes
                        WHERE Cargo.cdCargo = {Val(mskCdCargo.Text)}
                            AND Cargo.cdCargo = CargoAtribuicoes.cdCargo
                            AND CargoAtribuicoes.cdFuncao = ' '
                        ORDER BY ds1, dsFuncao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            cmdFuncaoCadastrada.Enabled = True

            ' Unlike the function field's own button, this lookup does not enable txtcdFuncao. It
            ' only focuses the field when it is already enabled, and the TAB still triggers
            ' txtcdFuncao_Leave.
            If glbItemSelect <> "" Then
                txtcdFuncao.Text = CStr(glbItemSelect)
                If txtcdFuncao.Enabled Then
                    supVoltaCampo(txtcdFuncao)
                End If
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            Else
                If txtcdFuncao.Enabled Then
                    supVoltaCampo(txtcdFuncao)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the grid by deleting the stored duties of the current position and function and
    ''' inserting every row again. Any blank description stops the save before the database is
    ''' touched and puts the cursor on that row's description column.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            Dim i As Short
            Dim J As Short

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            For i = 1 To UBound6(glfAtribuicoes, 1)
                If Trim(glfAtribuicoes(i).campo2) = "" Then
                    supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(TrgAtribuicoes)
                    TrgAtribuicoes.RowIndex = i
                    TrgAtribuicoes.ColumnIndex = 2
                    Exit Sub
                End If
            Next

            ' Delete and inserts share one transaction, so a failure in any insert rolls back the
            ' delete as well and the stored list stays unchanged.
            Try
                supBeginTrans()

                If Not supCreateRecordset($"DELETE FROM CargoAtribuicoes
                        WHERE CargoAtribuicoes.cdCargo = {Val(mskCdCargo.Text)}
                            AND CargoAtribuicoes.cdFuncao = '{Replace(txtcdFuncao.Text, "'", "''")}'
                            AND sqAtribuicao > 0",
                        128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbExecute, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The stored sequence is the row's position J, not the number in campo1. For
                ' example, rows numbered 5, 10 and 15 on screen are saved as 1, 2 and 3.
                For J = 1 To UBound6(glfAtribuicoes, 1)
                    If Trim(glfAtribuicoes(J).campo2) = "" Then
                        ' Nao grava
                    Else
                        ' Text values are delimited with double quotes after passing through
                        ' supDuplicaAspas, unlike the single-quoted function code in the DELETE
                        ' above.
                        If Not supCreateRecordset($"INSERT INTO CargoAtribuicoes (
                                cdCargo,
                                cdFuncao,
                                sqAtribuicao,
                                dsAtribuicao)
                            VALUES (
                                {Val(mskCdCargo.Text)},
                                ""{supDuplicaAspas(txtcdFuncao.Text)}"",
                                {J},
                                ""{supDuplicaAspas(If(glfAtribuicoes(J).campo2 = "", " ", glfAtribuicoes(J).campo2))}"")",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbExecute, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                supLogAtualizacao(sbbButtonBar.Menu, "ALT Atribuições-Cargo:" & mskCdCargo.Text & " Função: " & txtcdFuncao.Text)

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' Reached only after a commit, so the grid keeps the user's edits when the save fails.
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Prints the stored duties of the current position and function, then resets the screen for a
    ''' new position without calling supLimpaForm.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim f1 As String = ""
        Dim rs As VBLibrary.DAORecordset
        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If Not supCreateRecordset($"SELECT *
                    FROM CargoAtribuicoes
                    WHERE CargoAtribuicoes.cdCargo = {Val(mskCdCargo.Text)}
                        AND CargoAtribuicoes.cdFuncao = '{Replace(txtcdFuncao.Text, "'", "''")}'
                        AND sqAtribuicao > 0
                    ORDER BY cdCargo, cdFuncao, sqAtribuicao",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' With no rows, a message is shown and focus goes back to the position field. The
            ' fields keep their values and the reset below is skipped.
            If rs.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                mskCdCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
                Exit Sub
            End If
            ' The header passes each line delimited by the <@ and @> markers: company name,
            ' position and function descriptions, the reference month as mm/yyyy, and the column
            ' titles.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" &
                            "<@Atribuições do Cargo: " & lbldsCargo.Caption & "  Função: " & lbldsFuncao.Caption & "@>" &
                            "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" &
                            "<@ Seq.  Descrição da Atribuição@>", Nothing) Then
                f1 = Space(132)
                ' Each record prints its sequence right-aligned in a 4-character field at column
                ' 1, then its description wrapped at 100 characters starting at column 7.
                ' Cancelling the report leaves the loop early but still finalizes it.
                Do While Not rs.EOF
                    If glbRelatorioCancelado Then Exit Do
                    supMontaLinha(f1, (Format6(rs!sqAtribuicao.Value, "###0", 0, 0)), 4, "D", 1)
                    supImprimeLinha(f1, "<CR>")
                    supWordWrapString(Trim(CStr(rs!dsAtribuicao.Value)), 100, 7, True)
                    rs.MoveNext()
                Loop
                supFinalizaRelatorio(Nothing)
            End If
            ' Printing leaves only Imprime active. Grava and Exclui stay disabled until a later
            ' load in MostraAtribuicoes re-enables them.
            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskCdCargo.Enabled = True
            txtcdFuncao.Enabled = True
            TrgAtribuicoes.Enabled = True
            ReDim glfAtribuicoes(0)
            TrgAtribuicoes.Rows = 0
            TrgAtribuicoes.Clear()
            TrgAtribuicoes.Refresh(0)
            lbldsCargo.Caption = ""
            mskCdCargo.Text = ""
            txtcdFuncao.Text = ""
            lbldsFuncao.Caption = ""
            cmdCargoCadastrado.Enabled = True
            cmdFuncaoCadastrada.Enabled = True
            supVoltaCampo(mskCdCargo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' rs is closed here whether the report printed, found no data or failed.
            If rs IsNot Nothing Then rs.Close()
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Clears in two stages. If the function field is empty, the position is cleared and focus goes
    ''' to it; otherwise the position is kept and only the function is reopened. Because the 'Todas'
    ''' choice stores a single space, a screen loaded for all functions still counts as non-empty
    ''' and keeps its position.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ReDim glfAtribuicoes(0)
            TrgAtribuicoes.Rows = 0
            TrgAtribuicoes.Clear()
            TrgAtribuicoes.Refresh(0)
            TrgAtribuicoes.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            If txtcdFuncao.Text = "" Then
                lbldsCargo.Caption = ""
                mskCdCargo.Text = ""
                mskCdCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
            Else
                txtcdFuncao.Enabled = True
                supVoltaCampo(txtcdFuncao)
            End If
            txtcdFuncao.Text = ""
            lbldsFuncao.Caption = ""
            cmdCargoCadastrado.Enabled = True
            cmdFuncaoCadastrada.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the grid's current row by shifting the later elements up one place and shrinking the
    ''' array. For example, with 3 rows and row 2 selected, element 3 moves to 2 and the upper bound
    ''' drops to 2.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim K As Short
        If TrgAtribuicoes.RowIndex > 0 Then
            ' The loop runs up to TrgAtribuicoes.Rows, which matches the array's upper bound
            ' because every change to the array also resets Rows.
            For K = TrgAtribuicoes.RowIndex + 1 To TrgAtribuicoes.Rows
                glfAtribuicoes(K - 1).campo1 = glfAtribuicoes(K).campo1
                glfAtribuicoes(K - 1).campo2 = glfAtribuicoes(K).campo2
            Next K
            ReDim Preserve glfAtribuicoes(UBound6(glfAtribuicoes, 1) - 1)
            ' When the last row is deleted, a fresh numbered row is added so the grid never shows
            ' zero rows.
            If UBound6(glfAtribuicoes, 1) = 0 Then
                IncluiNovaLinha()
            Else
                TrgAtribuicoes.Rows = UBound6(glfAtribuicoes, 1)
                TrgAtribuicoes.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form. glbItemSelect is turned from Null into an empty string before it is
    ''' copied and compared elsewhere.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If IsNull(glbItemSelect) Then
                glbItemSelect = ""
            End If
            glfChamada = glbItemSelect
            glfPrimeiraVez = -1
            If supAmbienteDesktop() Then
                Try
                    ' On the desktop the form is 300 narrower than the main window but at most
                    ' 15060. For example, a 16000-wide main window gives 15700, which is over
                    ' 15360, so the width is 15060. A 12000-wide main window gives 11700. Sizing
                    ' errors are ignored.
                    If (mdiPrincipal.Width - 300) > 15360 Then
                        Form.Width = 15060
                    Else
                        Form.Width = mdiPrincipal.Width - 300
                    End If
                Catch

                End Try
            End If
            ajustaPropriedadesPadrao(Form)
            ' Column 2 holds the long descriptions, so it gets a vertical scrollbar.
            TrgAtribuicoes.Column.Item(2).Scrollbar = SUControls.SUGridScrollBar.Vertical

            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Clears the form again on the first paint only, guarded by glfPrimeiraVez.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez = -1 Then
                glfPrimeiraVez = 0
                supLimpaForm(Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one row numbered one higher than the previous row's campo1. For example, after "7"
    ''' the new row gets 8. After the empty element 0 the new row gets 1, because Val of the empty
    ''' value is 0.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve glfAtribuicoes(UBound6(glfAtribuicoes, 1) + 1)
        If UBound6(glfAtribuicoes, 1) >= 1 Then
            glfAtribuicoes(UBound6(glfAtribuicoes, 1)).campo1 = Val(glfAtribuicoes(UBound6(glfAtribuicoes, 1) - 1).campo1) + 1
        Else
            glfAtribuicoes(UBound6(glfAtribuicoes, 1)).campo1 = "1"
        End If
        TrgAtribuicoes.Rows = UBound6(glfAtribuicoes, 1)
        TrgAtribuicoes.Refresh(0)
    End Sub
    ''' <summary>
    ''' Loads the duties of the current position and function into glfAtribuicoes in sequence order
    ''' and shows them. The queried function code is the field text, so a single space selects the
    ''' rows stored for all functions.
    ''' </summary>
    Private Sub MostraAtribuicoes()
        Dim rs As VBLibrary.DAORecordset = Nothing
        Try
            ReDim glfAtribuicoes(0)
            TrgAtribuicoes.Clear()
            TrgAtribuicoes.Refresh(0)
            If Trim(txtcdFuncao.Text) = "" Then
                lbldsFuncao.Caption = "Todas"
            End If
            If Not supCreateRecordset($"SELECT *
                    FROM CargoAtribuicoes
                    WHERE CargoAtribuicoes.cdCargo = {Val(mskCdCargo.Text)}
                        AND CargoAtribuicoes.cdFuncao = '{Replace(txtcdFuncao.Text, "'", "''")}'
                        AND sqAtribuicao > 0
                    ORDER BY CargoAtribuicoes.sqAtribuicao",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then
                Exit Sub
            End If
            ' With stored rows, Exclui and Grava follow the permission checks. With none, a single
            ' empty row numbered 1 is offered and Exclui stays off.
            If Not rs.EOF Then
                Do While Not rs.EOF
                    ReDim Preserve glfAtribuicoes(UBound6(glfAtribuicoes, 1) + 1)
                    glfAtribuicoes(UBound6(glfAtribuicoes, 1)).campo1 = CStr(rs!sqAtribuicao.Value)
                    glfAtribuicoes(UBound6(glfAtribuicoes, 1)).campo2 = CStr(rs!dsAtribuicao.Value)
                    rs.MoveNext()
                Loop
                TrgAtribuicoes.RowIndex = 1
                TrgAtribuicoes.Rows = UBound6(glfAtribuicoes, 1)
                TrgAtribuicoes.Refresh(0)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Else
                IncluiNovaLinha()
                TrgAtribuicoes.Rows = UBound6(glfAtribuicoes, 1)
                TrgAtribuicoes.Refresh(0)
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
            ' Grava is re-evaluated in both branches, so an empty list can still be saved once a
            ' description is typed.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Validates the position code when focus leaves the field. A valid code whose description is
    ''' found locks the field, so the position cannot change while a function is being chosen.
    ''' </summary>
    Public Sub mskCdCargo_Leave()
        Try
            ' Moving focus to the lookup button skips validation so the lookup can be used without
            ' a required-field message.
            If Form.ActiveControl6 Is cmdCargoCadastrado Then
                Exit Sub
            End If
            If Not supValidaCampo(mskCdCargo) Then
                Exit Sub
            End If

            ' Empty text and text that Val turns into 0 both count as missing.
            If mskCdCargo.Text = "" Or Val(mskCdCargo.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                lbldsCargo.Caption = ""
                supVoltaCampo(mskCdCargo)
                Exit Sub
            End If

            ' LeituraCargo returns an empty description for an unknown code, which the next check
            ' treats as not registered.
            lbldsCargo.Caption = LeituraCargo(mskCdCargo.Text)

            If lbldsCargo.Caption = "" Then
                supSMsgBox("Cargo não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdCargo)
                Exit Sub
            End If
            mskCdCargo.Enabled = False
            lbldsCargo.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cursor out of the sequence column: landing on column 1 moves it to column 2.
    ''' </summary>
    Public Sub trgAtribuicoes_CellChange()
        Try
            If TrgAtribuicoes.ColumnIndex = 1 Then
                TrgAtribuicoes.ColumnIndex = 2
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid reads each cell from glfAtribuicoes on demand, with the grid row used directly as
    ''' the array index: column 1 gives the sequence and column 2 the description.
    ''' </summary>
    Public Sub trgAtribuicoes_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgAtribuicoes.Fetch
        Try
            Select Case col
                Case 1
                    Value = glfAtribuicoes(Row).campo1
                Case 2
                    Value = glfAtribuicoes(Row).campo2
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Inserting a grid row always appends to the end of the array, wherever the cursor is, and
    ''' numbers the new row from the last row.
    ''' </summary>
    Public Sub trgAtribuicoes_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletion always uses the grid's current row, not the Row argument.
    ''' </summary>
    Public Sub trgAtribuicoes_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Copies an edited cell into glfAtribuicoes. A sequence is rejected when another row already
    ''' holds the same text; an unchanged value exits before that check.
    ''' </summary>
    Public Sub trgAtribuicoes_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgAtribuicoes.CellValidate
        Try
            Dim linha As Short
            If Not supValidaCampo(TrgAtribuicoes) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    If glfAtribuicoes(Row).campo1 = Value Then Exit Sub
                    For linha = 1 To UBound6(glfAtribuicoes, 1)
                        ' The current row is skipped so that a row is never reported as a
                        ' duplicate of itself.
                        If glfAtribuicoes(linha).campo1 = Value And linha <> TrgAtribuicoes.RowIndex Then
                            supSMsgBox("Sequência já informada.", vbExclamation)
                            SendKeys("{HOME}", False)
                            ' Cancel keeps the old value in the cell, and HOME returns the cursor
                            ' to the start of the entry.
                            Cancel = True
                            Exit Sub
                        End If
                    Next linha
                    glfAtribuicoes(Row).campo1 = Value
                    TrgAtribuicoes.Refresh(TrgAtribuicoes.RowIndex)
                Case 2
                    glfAtribuicoes(Row).campo2 = Value
                    TrgAtribuicoes.Refresh(TrgAtribuicoes.RowIndex)
            End Select

            ' The Grava button is re-checked after each accepted edit.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the function code and loads its duties. Nothing happens until a position has been
    ''' accepted, and moving to the function lookup button skips validation.
    ''' </summary>
    Public Sub txtcdFuncao_Leave()
        Try
            If Not supValidaCampo(txtcdFuncao) Then
                Exit Sub
            End If

            If mskCdCargo.Text = "" Or Val(mskCdCargo.Text) = 0 Or lbldsCargo.Caption = "" Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdFuncaoCadastrada Then
                Exit Sub
            End If


            txtcdFuncao.Text = Trim(txtcdFuncao.Text)
            lbldsFuncao.Caption = ""
            ' A blank function code becomes a single space, which is how duties for all functions
            ' are keyed. Trim of that space is still empty, so the next test takes the 'Todas'
            ' branch.
            If Trim(txtcdFuncao.Text) = "" Then
                txtcdFuncao.Text = " "
            End If
            If Trim(txtcdFuncao.Text) = "" Then
                lbldsFuncao.Caption = "Todas"
                txtcdFuncao.Enabled = False
                lbldsFuncao.Enabled = False
            Else
                ' BuscaFuncaoCargo returns an empty description when the function does not belong
                ' to the position, which keeps focus in the field.
                lbldsFuncao.Caption = BuscaFuncaoCargo(mskCdCargo.Text, txtcdFuncao.Text)
                If lbldsFuncao.Caption = "" Then
                    supSMsgBox("Função não cadastrada.", vbExclamation)
                    supVoltaCampo(txtcdFuncao)
                    Exit Sub
                End If
                txtcdFuncao.Enabled = False
                lbldsFuncao.Enabled = False
            End If
            ' Both branches lock the function field before the grid is loaded and focused, so the
            ' position and function stay fixed while rows are edited.
            TrgAtribuicoes.Enabled = True
            MostraAtribuicoes()
            supVoltaCampo(TrgAtribuicoes)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
