' Edits the link between each local (LOCAL.cdLocal), a SIOPE "Local de Exercício" (SIOPE_LOCAL.ID)
' and a FUNDEB percentage, all kept in SIOPE_LOCAL_GP. Form_Load builds the grid columns before
' PopularGrid fills them from the database, and PopularGrid adds one blank row for entry. The
' grid's validation and lookup events check each cell, fill in the descriptions and set
' glfAlterou. Saving deletes every SIOPE_LOCAL_GP row and inserts one row per grid line that has a
' SIOPE id, while deleting just empties the table. The handlers share glfGrid.Dados as a cursor
' and set its Index to the grid's current row before reading or writing fields.
Option Explicit On
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GP.Comum
Public Class clrSIOPELocalPorLocalDeExercicio
	Inherits SUControlador


    ''' <summary>
    ''' Set to True when a cell value is accepted, and reset to False after each load or clear.
    ''' Form_QueryUnload reads it to decide whether to disable the Grava and Exclui buttons.
    ''' </summary>
    Private glfAlterou As Boolean
    ''' <summary>
    ''' Wraps trgDados, and its Dados collection holds the row values. It is declared WithEvents so
    ''' that ClickButton and ValidateCell reach the handlers below.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' InicializaGrid has to run before PopularGrid, because glfGrid and its Dados collection only
    ''' exist once it has run. If any step throws, the mouse pointer reset is skipped and the error
    ''' goes to supTrataErro.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            glfAlterou = False
            InicializaGrid()
            PopularGrid()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Each call replaces glfGrid with a new instance bound to trgDados. The bracketed numbers mark
    ''' the position of each column.
    ''' </summary>
    Private Sub InicializaGrid()
        ' Only its IN_UTILIZA_CP value is read here, to decide whether the FUNDEB column is shown.
        Dim library As New clsSIOPEParametroBLL

        trgDados.Clear()

        glfGrid = New clsGridData
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True

        glfGrid.Grid = trgDados

        With glfGrid
            '[0]
            .AdicionaColuna("cdLocal", enuGridColumnType.Numerico, "Local")
            With .ColunaPorNome("cdLocal")
                .ExibirBotaoConsulta = True
                .Obrigatorio = True
                .Tamanho = 8
                .AlinhamentoTitulo = SUGridAlignment.GridAlignRightJustify
                .AlinhamentoConteudo = SUGridAlignment.GridAlignRightJustify
                .Editavel = True
                .Mascara = "####"
            End With

            '[1]
            .AdicionaColuna("dsLocal", enuGridColumnType.Texto, "Descrição")
            With .ColunaPorNome("dsLocal")
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 40
                .AlinhamentoTitulo = SUGridAlignment.GridAlignLeftJustify
                .AlinhamentoConteudo = SUGridAlignment.GridAlignLeftJustify
            End With

            '[2]
            .AdicionaColuna("ID_SIOPE_LOCAL", enuGridColumnType.Numerico, "Local de Exercício")
            With .ColunaPorNome("ID_SIOPE_LOCAL")
                .ExibirBotaoConsulta = True
                .Obrigatorio = True
                .AlinhamentoTitulo = SUGridAlignment.GridAlignRightJustify
                .AlinhamentoConteudo = SUGridAlignment.GridAlignRightJustify
                .Visivel = True
                .Tamanho = 22
                .Editavel = True
                .Mascara = "########"
            End With

            '[3]
            .AdicionaColuna("DS_LOCAL_SIOPE", enuGridColumnType.Texto, "Descrição")
            With .ColunaPorNome("DS_LOCAL_SIOPE")
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .AlinhamentoTitulo = SUGridAlignment.GridAlignLeftJustify
                .AlinhamentoConteudo = SUGridAlignment.GridAlignLeftJustify
                .Tamanho = 50
                .Editavel = False
            End With

            '[4]
            .AdicionaColuna("PC_FUNDEB", enuGridColumnType.Combo, "% FUNDEB")
            With .ColunaPorNome("PC_FUNDEB")
                .Editavel = True

                ' When the column is hidden it stays Obrigatorio, and its combo items are still
                ' added below.
                If library.IN_UTILIZA_CP <> 0 Then
                    .Visivel = False
                Else
                    .Visivel = True
                End If

                .ExibirBotaoConsulta = False
                .Obrigatorio = True
                .Tamanho = 15
                .AlinhamentoTitulo = SUGridAlignment.GridAlignRightJustify
                .AlinhamentoConteudo = SUGridAlignment.GridAlignRightJustify
            End With

            With .ColunaPorNome("PC_FUNDEB")
                ' The value -1 shows as a blank and is how CellValidate recognises "not informed".
                ' Grava accepts only 30, 70 and 99, where 99 is labelled Recursos Próprios.
                .AddItemCombo("-1", " ")
                .AddItemCombo(30, "30")
                .AddItemCombo(70, "70")
                .AddItemCombo(99, "Recursos Próprios")
                .Obrigatorio = True
            End With

        End With

        ' MontaGrid applies the column definitions to trgDados, and Atualiza redraws the grid from
        ' Dados.
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Replaces every row with the saved mappings. Because of the INNER JOIN, only locals that
    ''' already have a SIOPE_LOCAL_GP row are listed. The SIOPE id is read from SIOPE_LOCAL through
    ''' the LEFT JOIN, not from SIOPE_LOCAL_GP.
    ''' </summary>
    Private Sub PopularGrid()

        Dim library As New clsContainer
        Dim strSQL As String

        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()

        strSQL = "SELECT L.cdLocal, L.dsLocal, SL.ID, SL.DS_LOCAL_SIOPE, PC_FUNDEB"
        strSQL = strSQL & " FROM LOCAL L"
        strSQL = strSQL & " INNER JOIN SIOPE_LOCAL_GP SLGP ON (SLGP.ID = L.cdLocal)"
        strSQL = strSQL & " LEFT JOIN SIOPE_LOCAL SL ON (SL.ID = SLGP.ID_SIOPE_LOCAL)"
        strSQL = strSQL & " ORDER BY L.cdLocal"

        library.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        Do While Not library.EOF
            glfGrid.Dados.Insert()

            glfGrid.Dados.Fields("cdLocal").AsInteger = library.Fields("cdLocal").AsInteger
            glfGrid.Dados.Fields("dsLocal").AsString = library.Fields("dsLocal").AsString
            glfGrid.Dados.Fields("ID_SIOPE_LOCAL").AsInteger = library.Fields("ID").AsInteger
            glfGrid.Dados.Fields("DS_LOCAL_SIOPE").AsString = library.Fields("DS_LOCAL_SIOPE").AsString
            glfGrid.Dados.Fields("PC_FUNDEB").AsInteger = library.Fields("PC_FUNDEB").AsInteger

            library.MoveNext()
        Loop

        ' The empty row at the end lets the user type in a new local. ExcluirLinhaVaziaAoSair, set
        ' in InicializaGrid, governs what happens to it when the user leaves it blank.
        glfGrid.Dados.Insert()
        glfGrid.Atualiza()

        ' Selects the first row and moves the Dados cursor to the same row, so later handlers
        ' start out aligned.
        If trgDados.Rows > 0 Then
            trgDados.RowIndex = 1
            glfGrid.Dados.Index = trgDados.RowIndex
        End If

        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = True

        ' Loading rows is not a user change, so the flag is cleared after the rows are filled.
        glfAlterou = False

    End Sub

    ''' <summary>
    ''' This never sets Cancel, so the unload always goes ahead. It only turns off Grava and Exclui
    ''' when no change was recorded.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If Not glfAlterou Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the lookup for the clicked column. For ID_SIOPE_LOCAL it fills the shared glb* lookup
    ''' settings first, and glbRetorno "codigo" matches the alias in glbSQL. A selected value
    ''' arrives in glbItemSelect, is written to the active cell, and is then cleared so that a later
    ''' click cannot reuse it.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try
            glfGrid.Dados.Index = trgDados.RowIndex

            Select Case ColumnName
                Case "cdLocal"
                    ConsultaTabela("Local", "")
                Case "ID_SIOPE_LOCAL"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Local de Exercício"
                    glbNomeTabela = "Local de Exercício"
                    glbCampo = "[codigo] [DS_LOCAL_SIOPE]"
                    glbNomeColunas = "[Código] [Descricao] "
                    ' One width per column, in the same order as glbCampo and glbNomeColunas.
                    glbTamanhoColunas = "9" & " " & "50"
                    glbRetorno = "codigo"
                    glbSQL = "SELECT SL.ID as codigo, SL.DS_LOCAL_SIOPE"
                    glbSQL &= " FROM SIOPE_LOCAL SL"
                    glbSQL &= " ORDER BY SL.ID"
                    supConsultaTabela("", Nothing)
            End Select

            If glbItemSelect <> vbNullString Then
                glfGrid.PreencheCelulaAtiva(CStr(glbItemSelect))
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            supVoltaCampo(trgDados)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Setting Cancel to True rejects the typed value. Each accepted value updates Dados at Row and
    ''' marks the form as changed.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim rst As DAORecordset
        Dim strTexto As String
        Try
            Select Case ColumnName
                Case "cdLocal"
                    ' A zero local skips both the duplicate check and the lookup.
                    If Value = "0" Then Exit Sub
                    glfGrid.Dados.MoveFirst()
                    ' Scans every row, skipping the row being edited. For example, if row 1 holds
                    ' local 5 and the user types 5 in row 3, then row 1 matches with Index 1 ≠ 3
                    ' and the value is rejected.
                    Do While Not glfGrid.Dados.EOF()
                        If glfGrid.Dados.FieldByName("cdLocal").AsInteger = Value And Not glfGrid.Dados.Index = Row Then
                            glfGrid.Dados.Index = Row
                            supSMsgBox("Local já informado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfGrid.Dados.MoveNext()
                    Loop

                    ' The scan leaves the cursor at EOF, so it is moved back to Row before the
                    ' fields are written.
                    glfGrid.Dados.Index = Row

                    ' An empty result means no LOCAL row has this code.
                    strTexto = BuscaDescricao("Local", Value, "cdLocal", "dsLocal", "")
                    If strTexto = "" Then
                        supSMsgBox("Local inválido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfGrid.Dados.FieldByName("cdLocal").AsInteger = Value
                    glfGrid.Dados.FieldByName("dsLocal").AsString = strTexto

                    glfGrid.AtualizaLinha(Row)

                    glfAlterou = True
                Case "ID_SIOPE_LOCAL"
                    ' Zero clears the SIOPE link without querying the database. It jumps to Sair
                    ' so the row is still redrawn and flagged as changed.
                    If Value = "0" Then
                        glfGrid.Dados.FieldByName("ID_SIOPE_LOCAL").AsInteger = Value
                        glfGrid.Dados.FieldByName("DS_LOCAL_SIOPE").AsString = ""
                        GoTo Sair
                    End If

                    strTexto = "SELECT SL.ID, SL.DS_LOCAL_SIOPE"
                    strTexto = strTexto & " FROM SIOPE_LOCAL SL"
                    ' Val reads the leading digits and CLng turns them into a number, so only a
                    ' number goes into the WHERE clause. For example, "12a" gives 12.
                    strTexto = strTexto & " WHERE SL.ID = " & CLng(Val(Value))

                    If Not supCreateRecordset(strTexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then Exit Sub

                    ' The Finally closes rst on every exit, including the Exit Sub when no row is
                    ' found.
                    Try
                        With rst
                            If .EOF Then
                                supSMsgBox("Local de Exercício inválido.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                            glfGrid.Dados.FieldByName("ID_SIOPE_LOCAL").AsInteger = Value
                            ' A null description from the database is shown as an empty string.
                            glfGrid.Dados.FieldByName("DS_LOCAL_SIOPE").AsString = If(IsNull(rst("DS_LOCAL_SIOPE").Value), "", rst("DS_LOCAL_SIOPE").Value)
                        End With
                    Finally
                        rst.Close()
                    End Try
Sair:
                    glfGrid.AtualizaLinha(Row)
                    glfAlterou = True
                Case "PC_FUNDEB"
                    ' -1 is the blank combo item. Any other item is accepted here without further
                    ' checks, and the row is not redrawn because no other cell depends on this
                    ' one.
                    If Value = "-1" Then
                        supSMsgBox("O percentual do FUNDEB deve ser informado.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                    glfAlterou = True
                    Exit Sub
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' After the authorization and confirmation checks, it deletes every SIOPE_LOCAL_GP row, with
    ''' no WHERE clause, inside a transaction. The log entry is written before the commit. A failed
    ''' statement or an exception rolls back, and the rethrow sends the error to the outer
    ''' supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
            If Not supConfirmaExclusao() Then Exit Sub

            Dim strSQL As String = "DELETE FROM SIOPE_LOCAL_GP"

            supBeginTrans()

            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "EXC SIOPE-Local")
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            supLimpaForm(Me.Form)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' When IN_UTILIZA_CP is not set, every row with a nonzero local must have PC_FUNDEB of 30, 70
    ''' or 99. The first failing row, for example local 12 with -1, stops the save before anything
    ''' is deleted. It then rebuilds the whole table from the grid.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSQL As String
        Dim library As New clsSIOPEParametroBLL

        Try
            glfGrid.Dados.MoveFirst()
            If Not library.IN_UTILIZA_CP Then
                glfGrid.ColunaPorNome("PC_FUNDEB").Visivel = True
                glfGrid.AtualizaLinha(0)

                glfGrid.Dados.MoveFirst()
                Do While glfGrid.Dados.EOF = False

                    If glfGrid.Dados.Fields("cdLocal").AsInteger <> 0 Then
                        If glfGrid.Dados.Fields("PC_FUNDEB").AsInteger <> 30 And glfGrid.Dados.Fields("PC_FUNDEB").AsInteger <> 70 And glfGrid.Dados.Fields("PC_FUNDEB").AsInteger <> 99 Then
                            supSMsgBox("Percentual do FUNDEB deve ser informado.", vbExclamation + vbOKOnly)
                            glfGrid.Dados.MoveFirst()
                            Exit Sub
                        End If
                    End If

                    glfGrid.Dados.MoveNext()
                Loop
                ' Moves back to the first row so the insert loop below covers every row.
                glfGrid.Dados.MoveFirst()
            Else
                glfGrid.ColunaPorNome("PC_FUNDEB").Visivel = False
                glfGrid.AtualizaLinha(0)
                glfGrid.Dados.MoveFirst()
            End If
            library = Nothing

            ' The table is emptied first and then refilled from the grid, so any local missing
            ' from the grid loses its mapping.
            strSQL = "DELETE FROM SIOPE_LOCAL_GP"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            Do While Not glfGrid.Dados.EOF
                ' Rows with no SIOPE id, such as the trailing blank row or a link cleared to zero,
                ' are not inserted.
                If glfGrid.Dados.Fields("ID_SIOPE_LOCAL").AsInteger > 0 Then

                    strSQL = "INSERT INTO SIOPE_LOCAL_GP (ID,ID_SIOPE_LOCAL, PC_FUNDEB)"
                    strSQL &= " VALUES (" & glfGrid.Dados.Fields("cdLocal").AsInteger & ","
                    strSQL &= glfGrid.Dados.Fields("ID_SIOPE_LOCAL").AsInteger & ","
                    strSQL &= glfGrid.Dados.Fields("PC_FUNDEB").AsInteger & ")"

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                End If
                glfGrid.Dados.MoveNext()
            Loop

            ' Clears the form once every insert has succeeded.
            supLimpaForm(Me.Form)
            supSMsgBox("Gravação efetuada com sucesso.", vbOKOnly + vbInformation)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from the database and throws away unsaved edits.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            PopularGrid()
            supVoltaCampo(trgDados)
            glfAlterou = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the Dados cursor to the row being edited, so field reads and writes made during
    ''' validation go to that row.
    ''' </summary>
    Public Sub trgDados_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDados.CellValidate
        Try
            glfGrid.Dados.Index = Row
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base class.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Controles"
    Public WithEvents trgDados As ISUGrid

    Public WithEvents sbbButtonBar As ISUButtonBar

#End Region
End Class
