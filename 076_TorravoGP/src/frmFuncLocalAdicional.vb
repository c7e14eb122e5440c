' Edits the list of additional locations for one employee registration and contract in a grid, and
' keeps the edits in memory instead of writing them to the database. The caller passes in the
' registration and contract with SetarMatriculaContrato, and optionally a previous DTO with
' SetaDadosAnteriores, before the form loads. Load restores the saved list, the deleted list, the
' delete-all flag and the counter from that DTO, then fills the grid. After the form closes,
' ObterDadosTela hands these four pieces of state back to the caller.
Imports SULibrary
Imports System.Collections.Generic
Imports System.Linq
Imports SUControls
Imports GP.Dominio
Imports GP.DAO

Public Class frmFuncLocalAdicional

    Private WithEvents glfGrid As clsGridData

    Private _CdMatricula As Integer
    Private _SqContrato As Integer
    ''' <summary>
    ''' Rows kept by Grava; when the form is reopened with a previous DTO, these rows refill the
    ''' grid.
    ''' </summary>
    Private _DadosSalvos As List(Of FuncLocalAdicionalModel)
    ''' <summary>
    ''' Rows that had a database id and were removed from the grid; rows typed in this session are
    ''' never added here.
    ''' </summary>
    Private _Deletados As List(Of FuncLocalAdicionalModel)
    Private _FuncLocalAdicDAO As FuncLocalAdicionalDAO
    Private _DadosAnteriores As FuncionarioLocalAdicionalDTO
    ''' <summary>
    ''' Set by Exclui to mean every location of this registration and contract was dropped, so
    ''' PopularGrid shows an empty grid instead of querying the DAO.
    ''' </summary>
    Private _EhDeletarTodos As Boolean

    ''' <summary>
    ''' Raised by each accepted cdLocal validation and lowered by each removal of a row that has a
    ''' database id; Limpa and Exclui reset it to zero.
    ''' </summary>
    Private _TotalRegistros As Integer
    Private Const TotRegPermitido As Integer = 3

    ''' <summary>
    ''' The lists are returned by reference, so a later Limpa or Exclui, which clears them in place,
    ''' also empties the lists inside this DTO.
    ''' </summary>
    Public Function ObterDadosTela() As FuncionarioLocalAdicionalDTO
        Return New FuncionarioLocalAdicionalDTO() _
        With {
            .DadosSalvos = _DadosSalvos,
            .Deletados = _Deletados,
            .EhDeletarTodos = _EhDeletarTodos,
            .TotalRegistros = _TotalRegistros
        }

    End Function

    ''' <summary>
    ''' Rebuilds _DadosSalvos from the first grid row onward and skips rows whose cdLocal is 0, such
    ''' as the blank row PopularGrid appends; two locals plus that blank row yield two models.
    ''' </summary>
    Private Sub SalvarDados()
        glfGrid.Dados.MoveFirst()
        _DadosSalvos.Clear()

        While not glfGrid.Dados.EOF
            Dim fnclocaldto As New FuncLocalAdicionalModel

            If glfGrid.Dados.Fields("cdLocal").AsInteger = 0 Then
                glfGrid.Dados.MoveNext()
                Try

                    Continue While
                Catch e As Exception

                End Try
            End If

            ' Rows typed in this session keep the model's default Id, which tells them apart from
            ' rows loaded with a database id.
            If glfGrid.Dados.Fields("id").AsInteger <> 0 Then
                fnclocaldto.Id = glfGrid.Dados.Fields("id").AsInteger
            End If

            fnclocaldto.CdLocal = glfGrid.Dados.Fields("cdLocal").AsInteger
            fnclocaldto.CdMatricula = _CdMatricula
            fnclocaldto.SqContrato = _SqContrato

            _DadosSalvos.Add(fnclocaldto)
            glfGrid.Dados.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Must be called before the form loads, because Load reads this DTO only once to restore
    ''' state.
    ''' </summary>
    Public Sub SetaDadosAnteriores(ByVal funcLocalAdicionalDTO As FuncionarioLocalAdicionalDTO)
        _DadosAnteriores = funcLocalAdicionalDTO
    End Sub

    ''' <summary>
    ''' Also needed before Load, because PopularGrid filters the DAO rows by these values and every
    ''' model built here copies them.
    ''' </summary>
    Public Sub SetarMatriculaContrato(ByVal CdMatricula As Integer, ByVal SqContrato As Integer)
        _CdMatricula = CdMatricula
        _SqContrato = SqContrato
    End Sub

    Private Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton
        Try
            ' Points the data set at the grid's current row so that PreencheCelulaAtiva writes
            ' into the row being edited.
            glfGrid.Dados.Index = trgDados.RowIndex
            Select Case ColumnName
                Case "cdLocal"
                    ConsultaTabela("Local", "")
            End Select


            ' A non-empty glbItemSelect means the lookup returned a code; it is reset afterwards
            ' so a later click does not reuse the old selection.
            If glbItemSelect <> "" Then
                glfGrid.PreencheCelulaAtiva(glbItemSelect)
                SendKeys("{TAB}", False)

                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

            supVoltaCampo(trgDados)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an editable two-column grid bound to trgDados that allows inserting and deleting rows
    ''' and drops an empty row when the user leaves it.
    ''' </summary>
    Private Sub InicializaGrid()
        trgDados.Clear()

        glfGrid = New clsGridData
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.Grid = trgDados

        'colunas principais
        glfGrid.AdicionaColuna("cdLocal", enuGridColumnType.gctCodigo, "Local")
        With glfGrid.ColunaPorNome("cdLocal")
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 8
            .AlinhamentoTitulo = SUGridAlignment.Center
            .AlinhamentoConteudo = SUGridAlignment.Center
            .Editavel = True
            ' The mask limits the code to four digits.
            .Mascara = "####"
        End With

        glfGrid.AdicionaColuna("dsLocal", enuGridColumnType.gctTexto, "Descrição")
        With glfGrid.ColunaPorNome("dsLocal")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUGridAlignment.Left
            .AlinhamentoConteudo = SUGridAlignment.Left
        End With


        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Only rows with a positive ID, which came from the DAO, are recorded for deletion and taken
    ''' off the counter; a row added in this session simply leaves the grid.
    ''' </summary>
    Private Sub glfGrid_AntesExcluirExt(Row As Integer, ByRef Cancel As Boolean) Handles glfGrid.AntesExcluirExt
        Try
            glfGrid.Dados.Index = Row

            If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                Dim dado As FuncLocalAdicionalModel = new FuncLocalAdicionalModel()

                dado.Id = glfGrid.Dados.Fields("ID").AsInteger
                dado.CdMatricula = _CdMatricula
                dado.SqContrato = _SqContrato
                dado.CdLocal = glfGrid.Dados.Fields("CdLocal").AsInteger

                _TotalRegistros -= 1
                _Deletados.Add(dado)
            End If
        Catch
            Throw
        End Try
    End Sub

    Private Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim Descri As String = ""

        Try
            Select Case ColumnName
                Case "cdLocal"
                    ' Row 4 is the first row past the three-local limit, so editing its code is
                    ' refused before any other check.
                    If Row = 4 Then
                        supSMsgBox("Informe no máximo 3 locais.", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' A code of 0 is not validated here; SalvarDados drops such rows later.
                    If Value <> "0" Then
                        'Verificando se há duplicidade
                        glfGrid.Dados.MoveFirst()

                        While Not glfGrid.Dados.EOF
                            ' Value is a string and is converted for the numeric comparison, and
                            ' the edited row is excluded so that its own code is not a duplicate;
                            ' for example, with 10 and 20 in rows 1 and 2, typing 10 in row 3
                            ' stops at row 1.
                            If (glfGrid.Dados.FieldByName("cdLocal").AsInteger = Value And Not glfGrid.Dados.Index = Row) Then
                                glfGrid.Dados.Index = Row

                                supSMsgBox("Local já informado.", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            glfGrid.Dados.MoveNext()
                        End While

                        ' The duplicate scan moved the cursor, so it is put back on the edited row
                        ' before the row is written.
                        glfGrid.Dados.Index = Row
                        Descri = BuscaDescricao("Local", Value, "cdLocal", "dsLocal", "")

                        ' An empty description means no Local entry matches the code.
                        If Descri = "" Then
                            supSMsgBox("Local inválido.", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfGrid.Dados.FieldByName("cdLocal").AsInteger = Value
                            glfGrid.Dados.FieldByName("dsLocal").AsString = Descri

                            glfGrid.AtualizaLinha(Row)

                            _TotalRegistros += 1
                        End If
                    End If
            End Select
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows no rows when delete-all is set, the DAO rows for this registration and contract when
    ''' nothing has been saved yet, and otherwise the in-memory saved list.
    ''' </summary>
    Private Sub PopularGrid()
        Dim dados As IEnumerable(Of FuncLocalAdicionalModel)

        If _EhDeletarTodos Then
            dados = New List(Of FuncLocalAdicionalModel)()
        ElseIf _DadosSalvos.Count = 0 Then
            ' BuscarTodos loads every row and the filter runs in memory.
            dados = _FuncLocalAdicDAO.BuscarTodos().Where(Function(p) p.CdMatricula = _CdMatricula AndAlso p.SqContrato = _SqContrato)
        Else
            dados = _DadosSalvos
        End If

        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()

        For Each fncLocalAdic As FuncLocalAdicionalModel In dados
            With fncLocalAdic
                glfGrid.Dados.Insert()
                glfGrid.Dados.Fields("Id").AsInteger = .Id
                glfGrid.Dados.Fields("cdLocal").AsInteger = .CdLocal
                glfGrid.Dados.Fields("dsLocal").AsString = BuscaDescricao("Local", .CdLocal, "cdLocal", "dsLocal", "")
            End With
        Next

        ' A blank row is always appended as the place to type a new local.
        glfGrid.Dados.Insert()
        glfGrid.Atualiza()

        If trgDados.Rows > 0 Then
            trgDados.RowIndex = 1
            glfGrid.Dados.Index = trgDados.RowIndex
        End If

        sbbButtonBar.ButtonEnabled("Grava") = True
        sbbButtonBar.ButtonEnabled("Exclui") = True
    End Sub

    ''' <summary>
    ''' State is restored before the grid is built, because PopularGrid depends on _EhDeletarTodos
    ''' and _DadosSalvos already being set.
    ''' </summary>
    Private Sub frmFuncLocalAdicional_Load() Handles MyBase.Load
        Try
            ajustaPropriedadesPadrao(Me)

            If _DadosAnteriores Is Nothing Then
                _DadosSalvos = New List(Of FuncLocalAdicionalModel)()
                _Deletados = New List(Of FuncLocalAdicionalModel)()
                _EhDeletarTodos = False
            Else
                _DadosSalvos = _DadosAnteriores.DadosSalvos
                _Deletados = _DadosAnteriores.Deletados
                _EhDeletarTodos = _DadosAnteriores.EhDeletarTodos
                _TotalRegistros = _DadosAnteriores.TotalRegistros
            End If

            _FuncLocalAdicDAO = New FuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)


            InicializaGrid()
            PopularGrid()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies the grid into _DadosSalvos and closes; nothing is written to the database here.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        SalvarDados()
        sbbButtonBar.ButtonEnabled("Grava") = False

        Me.Close()
    end Sub

    Public Sub Limpa()
        _Deletados.Clear()
        _DadosSalvos.Clear()

        _EhDeletarTodos = False
        _TotalRegistros = 0
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Limpa()
        ' With _DadosSalvos empty and the flag off, PopularGrid reloads the rows from the DAO,
        ' which discards unsaved edits.
        PopularGrid()
    End Sub

    ''' <summary>
    ''' Closes without reading the grid, so ObterDadosTela reports an empty saved list with the
    ''' delete-all flag set.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        _EhDeletarTodos = True
        _DadosSalvos.Clear()
        _Deletados.Clear()
        _TotalRegistros = 0

        sbbButtonBar.ButtonEnabled("Grava") = False

        Me.Close()
    End Sub

End Class
