' Lists every pay item from VERBA next to its three flags from LANVILIX_293_VERBA, lets the user
' tick them in a grid, and writes every row back in one transaction. Form_Load builds the grid
' columns, the first Form_Paint clears the form, and sbbButtonBar_Limpa loads the data through
' subPopularGrid. sbbButtonBar_Grava walks the loaded rows and picks INSERT or UPDATE for each one
' from the computed PossuiDepara value. It then clears the form and reloads the grid, so rows it
' just inserted count as existing on the next save. glfGrid holds the record set that both loading
' and saving use.
Imports SULibrary
Imports SUControls

''' <summary>
''' Screen that marks each pay item as counting toward the pay ceiling, as a reducing share or as an
''' indemnity share, and saves the choices to LANVILIX_293_VERBA.
''' </summary>
Public Class clrLANVILIX_293_Verba
    Inherits SUControlador

    ''' <summary>
    ''' Wraps trgGrade and owns the Dados record set that subPopularGrid fills and
    ''' sbbButtonBar_Grava reads; InicializaGrid creates a new one each time it runs.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' True from Form_Load until the first Form_Paint, so the form is cleared once and not on every
    ''' repaint.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

    Public WithEvents trgGrade As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub Form_Load()

        Try

            glfPrimeiraVez = True
            ajustaPropriedadesPadrao(Me.Form)

            InicializaGrid()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Defines the grid layout only; rows come later from subPopularGrid. Column names match the
    ''' aliases in its SELECT. Insert and delete are off and only the three flag columns are
    ''' editable, so users can change flags but not the list of pay items.
    ''' </summary>
    Private Sub InicializaGrid()

        trgGrade.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True

        ' ExitMode is reached through CObj (late binding) and is set only when supAmbienteDesktop
        ' reports a desktop environment.
        If supAmbienteDesktop() Then CObj(trgGrade).ExitMode = SUControls.SUGridSelectionExitMode.LeaveRow   '-- Após editar a célula - sai da célula.
        trgGrade.Editable = True

        '//Colunas 

        glfGrid.AdicionaColuna("CD_VERBA", enuGridColumnType.SUGridInteger, "Código")
        With glfGrid.ColunaPorNome("CD_VERBA")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.AdicionaColuna("DsVerba", enuGridColumnType.SUGridString, "Descrição")
        With glfGrid.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 50
            .Largura = 50
            .AlinhamentoConteudo = SUControls.SUGridAlignment.LeftAlignment
            .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftAlignment
        End With

        glfGrid.AdicionaColuna("indTetoRemuneratorio", enuGridColumnType.SUGridBoolean, "Teto Remuneratório")
        With glfGrid.ColunaPorNome("indTetoRemuneratorio")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 20
            .AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlignment
            .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftAlignment
        End With

        glfGrid.AdicionaColuna("indParcelaRedutora", enuGridColumnType.SUGridBoolean, "Parcela Redutora")
        With glfGrid.ColunaPorNome("indParcelaRedutora")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 20
            .AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlignment
            .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftAlignment
        End With

        glfGrid.AdicionaColuna("indParcelaIndenizatoria", enuGridColumnType.SUGridBoolean, "Parcela Indenizatoria")
        With glfGrid.ColunaPorNome("indParcelaIndenizatoria")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 15
            .AlinhamentoConteudo = SUControls.SUGridAlignment.CenterAlignment
            .AlinhamentoTitulo = SUControls.SUGridAlignment.LeftAlignment
        End With

        ' Builds the grid from the columns configured above.
        glfGrid.MontaGrid()

    End Sub


    ''' <summary>
    ''' The LEFT JOIN keeps pay items that have no LANVILIX_293_VERBA row. PossuiDepara is 0 when
    ''' all three flags are NULL and -1 otherwise, and sbbButtonBar_Grava uses it to choose INSERT
    ''' or UPDATE. For example, an item with no mapping row returns three NULL flags, so
    ''' PossuiDepara = 0.
    ''' </summary>
    Private Sub subPopularGrid()

        Dim var_SQL As String

        ' Empties the record set before loading, so rows from an earlier load are discarded.
        glfGrid.Dados.DeleteAll()
        var_SQL = "SELECT 
            	V.CdVerba AS CD_VERBA
            	,V.DsVerba
            	,TCE.indTetoRemuneratorio
            	,TCE.indParcelaRedutora
            	,TCE.indParcelaIndenizatoria
            	,CASE 
            		WHEN TCE.indTetoRemuneratorio IS NULL
            			AND TCE.indParcelaRedutora IS NULL
            			AND TCE.indParcelaIndenizatoria IS NULL
            			THEN 0
            		ELSE - 1
            		END AS PossuiDepara
            FROM VERBA V
            LEFT JOIN LANVILIX_293_VERBA TCE
            	ON TCE.CD_VERBA = V.CdVerba"

        glfGrid.Dados.LoadFromSQL(var_SQL, glbDatabaseEmpresaODBC, 512, False)

        ' Rewrites each flag in place, turning its integer reading into a Boolean value. The
        ' integer is compared with True, which VB evaluates as -1 in a numeric comparison, so -1
        ' becomes True and any other integer becomes False.
        While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("indTetoRemuneratorio").AsInteger = True Then
                glfGrid.Dados.Fields("indTetoRemuneratorio").AsString = True
            Else
                glfGrid.Dados.Fields("indTetoRemuneratorio").AsString = False
            End If

            If glfGrid.Dados.Fields("indParcelaRedutora").AsInteger = True Then
                glfGrid.Dados.Fields("indParcelaRedutora").AsString = True
            Else
                glfGrid.Dados.Fields("indParcelaRedutora").AsString = False
            End If

            If glfGrid.Dados.Fields("indParcelaIndenizatoria").AsInteger = True Then
                glfGrid.Dados.Fields("indParcelaIndenizatoria").AsString = True
            Else
                glfGrid.Dados.Fields("indParcelaIndenizatoria").AsString = False
            End If

            glfGrid.Dados.MoveNext()
        End While

        ' Rewinds after the conversion loop, so the grid refresh starts at the first record.
        glfGrid.Dados.MoveFirst()
        glfGrid.Atualiza()

        trgGrade.RowIndex = 1
        ' Delete stays off because this screen never removes pay items. Save is turned back on
        ' after sbbButtonBar_Limpa disabled it.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = True

    End Sub

    Public Sub Form_Paint()

        Try

            ' Only the first paint clears the form; later repaints do nothing.
            If glfPrimeiraVez Then

                glfPrimeiraVez = False
                supLimpaForm(Me.Form)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves every loaded row, whether or not it was edited, inside one transaction, but only after
    ''' the Grava authorization check passes.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try
            glfGrid.Dados.MoveFirst()
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            glfGrid.Dados.MoveFirst()
            supBeginTrans()

            Try

                While Not glfGrid.Dados.EOF

                    ' A PossuiDePara of 0 means no flags were stored, so the row is inserted; any
                    ' other value updates the existing row matched by CD_VERBA. Flag values are
                    ' concatenated straight into the SQL text from their Boolean form.
                    If glfGrid.Dados.Fields("PossuiDePara").AsInteger = 0 Then
                        If Not supExecutaSQL("Insert Into LANVILIX_293_VERBA (CD_VERBA,indTetoRemuneratorio,indParcelaRedutora,indParcelaIndenizatoria) " & _
                                                            "VALUES (" & glfGrid.Dados.Fields("CD_VERBA").AsInteger & "," &
                                                            glfGrid.Dados.Fields("indTetoRemuneratorio").AsBoolean & "," &
                                                            glfGrid.Dados.Fields("indParcelaRedutora").AsBoolean & "," &
                                                            glfGrid.Dados.Fields("indParcelaIndenizatoria").AsBoolean & ")", 0, glbDatabaseEmpresaODBC) Then

                            ' A failed statement rolls back every row written so far in this save
                            ' and exits without clearing or reloading the grid.
                            supRollback()
                            Exit Sub
                        End If
                        ' Each write is logged under the screen's menu with its flag values: INC
                        ' for inserts, ALT for updates.
                        supLogAtualizacao(sbbButtonBar.Menu, "INC LANVILIX_293_VERBA - GP: " & glfGrid.Dados.Fields("CD_VERBA").AsCurrency & _
                                          " Teto:" & glfGrid.Dados.Fields("indTetoRemuneratorio").AsBoolean & _
                                          " Redutora:" & glfGrid.Dados.Fields("indParcelaRedutora").AsBoolean & _
                                          " Indenizatória:" & glfGrid.Dados.Fields("indParcelaIndenizatoria").AsBoolean)
                    Else
                        If Not supExecutaSQL("Update LANVILIX_293_VERBA " & _
                                    " Set indTetoRemuneratorio = " & glfGrid.Dados.Fields("indTetoRemuneratorio").AsBoolean & _
                                    " ,indParcelaRedutora = " & glfGrid.Dados.Fields("indParcelaRedutora").AsBoolean & _
                                    " ,indParcelaIndenizatoria = " & glfGrid.Dados.Fields("indParcelaIndenizatoria").AsBoolean & _
                                    " Where CD_VERBA = " & glfGrid.Dados.Fields("CD_VERBA").AsInteger, 0, glbDatabaseEmpresaODBC) Then

                            supRollback()
                            Exit Sub
                        End If
                        supLogAtualizacao(sbbButtonBar.Menu, "ALT LANVILIX_293_VERBA - GP: " & glfGrid.Dados.Fields("CD_VERBA").AsCurrency & _
                                          " Teto:" & glfGrid.Dados.Fields("indTetoRemuneratorio").AsBoolean & _
                                          " Redutora:" & glfGrid.Dados.Fields("indParcelaRedutora").AsBoolean & _
                                          " Indenizatória:" & glfGrid.Dados.Fields("indParcelaIndenizatoria").AsBoolean)
                    End If

                    glfGrid.Dados.MoveNext()

                End While

                ' Reached only after every row was written without a failed statement.
                supCommitTrans()
            Catch e As Exception

                ' Exceptions roll back and are rethrown, so the outer handler reports them and the
                ' clear-and-reload steps are skipped.
                supRollback()
                Throw

            End Try

            ' After a successful commit the grid is reloaded, which recomputes PossuiDepara. For
            ' example, an item inserted with its three flags now reads -1, so the next save
            ' updates it.
            supLimpaForm(Me.Form)
            sbbButtonBar_Limpa()
        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Disables Grava and then reloads. subPopularGrid enables Grava again at its end, so the
    ''' button stays off only if loading fails before that point.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            '-- Desabilitando o botão Grava.

            sbbButtonBar.Buttons("Grava").Enabled = False

            subPopularGrid()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub


End Class
