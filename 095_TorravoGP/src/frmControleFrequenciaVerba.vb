' Maintains a list of Verba records in an editable grid that is loaded from, and saved back to, a
' clsControleFrequenciaVerbaBLL container. On load the grid columns are built first and then
' leitura fills them from the business object. The lookup button and cell validation both write a
' code into the current row and fill its read-only description from clsVerbaBLL. Grava and Exclui
' copy the whole grid container back into the business object inside a transaction, then commit or
' roll back. Grava closes the form only on success, while Exclui always closes it.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports SUControls

Public Class frmControleFrequenciaVerba

#Region "Atributos"
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Backing fields for the two business objects; the properties below create each one on its
    ''' first read.
    ''' </summary>
    Private lofControleFrequenciaVerba_lazy As clsControleFrequenciaVerbaBLL
    Private lofVerba_lazy As clsVerbaBLL

    ''' <summary>
    ''' A new object is built on the first Get, so callers never see Nothing. Assigning Nothing
    ''' through Set makes the next Get build a fresh instance.
    ''' </summary>
    Private Property lofControleFrequenciaVerba() As clsControleFrequenciaVerbaBLL
        Get
            If lofControleFrequenciaVerba_lazy Is Nothing Then
                lofControleFrequenciaVerba_lazy = New clsControleFrequenciaVerbaBLL
            End If
            Return lofControleFrequenciaVerba_lazy
        End Get
        Set(ByVal value As clsControleFrequenciaVerbaBLL)
            lofControleFrequenciaVerba_lazy = value
        End Set
    End Property

    Private Property lofVerba() As clsVerbaBLL
        Get
            If lofVerba_lazy Is Nothing Then
                lofVerba_lazy = New clsVerbaBLL
            End If
            Return lofVerba_lazy
        End Get
        Set(ByVal value As clsVerbaBLL)
            lofVerba_lazy = value
        End Set
    End Property
#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' Must run before leitura, because glfGrid is created here and leitura reads glfGrid.Dados
    ''' straight away.
    ''' </summary>
    Private Sub InicializaGrade()
        '
        ' Inicializa a coleção
        glfGrid = New clsGridData
        '
        ' Associa a Grade à coleção
        glfGrid.Grid = trgVerba
        With glfGrid
            .PermiteExcluirRegistros = True
            .PermiteInserirRegistros = True
            .ExcluirLinhaVaziaAoSair = False
            .PermiteInserirRegistros = True
            .Editavel = True
        End With
        '
        trgVerba.ExitMode = SUControls.SUGridSelectionExitMode.RowExit
        trgVerba.Editable = True
        '
        ' Coluna Verba
        glfGrid.AdicionaColuna("CD_VERBA", enuGridColumnType.io_Inteiro, "Verba")
        With glfGrid.ColunaPorNome("CD_VERBA")
            .Editavel = True
            .Obrigatorio = False
            .ExibirBotaoConsulta = True
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
        End With
        '
        ' Colula Descrição Verba
        glfGrid.AdicionaColuna("DS_VERBA", enuGridColumnType.io_Caracter, "Descrição")
        With glfGrid.ColunaPorNome("DS_VERBA")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 50
            .Largura = 50
            .AlinhamentoConteudo = SUControls.SUGridAlignment.AlignmentLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.AlignmentLeft
        End With
        '
        ' Monta a Grade
        glfGrid.MontaGrid()
        '
    End Sub

    ''' <summary>
    ''' Reloads the grid from the business object, discarding the rows currently in the container.
    ''' </summary>
    Private Sub leitura()
        ' Destrói todos os itens da coleção 
        Call glfGrid.Dados.DeleteAll()

        ' The argument 0 is passed unchanged to Obtem. On failure the message is shown, but
        ' loading still goes ahead with whatever dados holds.
        If Not lofControleFrequenciaVerba.Obtem(0) Then
            supSMsgBox(lofControleFrequenciaVerba.ObtemErro, vbExclamation)
        End If

        Call glfGrid.Dados.LoadFromContainer(lofControleFrequenciaVerba.dados, "", False)
        Call glfGrid.Dados.MoveLast()
        '
        sbbButtonBar.ButtonEnabled("Grava") = True
        '
        If glfGrid.Dados.Count > 0 Then
            sbbButtonBar.ButtonEnabled("Exclui") = True
        Else
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If
        '
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Order matters here: the columns are defined, the data is loaded, and then the grid is
    ''' rebuilt and refreshed for display.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        On Error GoTo TrataErro
        '
        Call ajustaPropriedadesPadrao(Me)
        '
        '
        ' Inicializa a grade
        InicializaGrade()
        Call leitura()
        '
        '
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
        '
        Exit Sub
        '
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo TrataErro
        '
        sbbButtonBar.ButtonEnabled("Grava") = False
        '
        Exit Sub
        '
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Points the container at the grid's current row, so the selected code is written to the row
    ''' the button was clicked on.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        On Error GoTo TrataErro
        '        
        glfGrid.Dados.Index = trgVerba.RowIndex
        Select Case ColumnName
            Case "CD_VERBA"
                '
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "[CD_VERBA] @[DS_VERBA]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "CD_VERBA"
                glbSQL = "SELECT Verba.CdVerba AS CD_VERBA, dsVerba AS DS_VERBA FROM Verba "
                ' Only categories P and D are offered, sorted by description.
                glbSQL += " Where tpCategoria in ('P','D')"
                glbSQL += " ORDER BY dsVerba"
                ' 
                supConsultaTabela("", Nothing)
                ' An empty selection leaves the row untouched. Otherwise the code goes into both
                ' the container and the active cell, and TAB moves focus off the cell.
                If glbItemSelect <> "" Then
                    glfGrid.Dados.FieldByName(ColumnName).AsInteger = glbItemSelect
                    glfGrid.Atualiza()
                    glfGrid.PreencheCelulaAtiva(CStr(glbItemSelect))
                    modRotinas.SendKeys("{TAB}", False)
                    ' Cleared so that a later lookup does not reuse this selection.
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                End If
                supVoltaCampo(trgVerba)

        End Select

        glfGrid.AtualizaLinha(trgVerba.RowIndex)
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs when a cell is left. For CD_VERBA, the rule check receives the whole container as well
    ''' as the new code.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        On Error GoTo TrataErro
        ' 
        ' identifica qual coleção esta sob o Grid ativo
        '
        glfGrid.Dados.Index = row
        Select Case ColumnName
            Case "CD_VERBA"
                ' A non-numeric Value makes CShort raise an error, which jumps to TrataErro
                ' instead of reaching the rule.
                If Not lofControleFrequenciaVerba.REGRA_CD_VERBA(CShort(Value), glfGrid.Dados) Then
                    supSMsgBox(lofControleFrequenciaVerba.ObtemErro, VB.vbExclamation)
                    ' Setting Cancel keeps the edit in the cell until a code passes the rule.
                    Cancel = True
                    Exit Sub
                Else
                    If lofVerba.Obtem(CShort(Value)) Then
                        ' The index is set again before writing, so the description lands on the
                        ' validated row whatever the calls above did to the position.
                        glfGrid.Dados.Index = row
                        glfGrid.Dados.FieldByName("DS_VERBA").AsString = lofVerba.DsVerba
                    End If
                End If
        End Select
        glfGrid.AtualizaLinha(row)
        glfGrid.Atualiza()

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Copies the grid rows into the business object and deletes them in one transaction, passing
    ''' the menu item's Tag. The form is unloaded afterwards whether the user confirmed or not, and
    ''' whether the delete succeeded or not.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro
        '
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        '
        If supConfirmaExclusao() Then
            supBeginTrans()
            Call lofControleFrequenciaVerba.dados.LoadFromContainer(glfGrid.Dados, "", False)
            If Not lofControleFrequenciaVerba.ExcluiTodas(modGPLIB.mdiPrincipal.menuContFrequencia.Tag) Then
                supRollback()
                supSMsgBox(lofControleFrequenciaVerba.ObtemErro, 48)
            Else
                Call supCommitTrans()
            End If
        End If
        '
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = False
        VBLibrary.VB6Methods.Unload6(Me)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Saves all grid rows in one transaction. On failure it rolls back, shows the error and
    ''' returns with the form still open, so the user can correct the rows and save again.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro
        '
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        supBeginTrans()
        Call lofControleFrequenciaVerba.dados.LoadFromContainer(glfGrid.Dados, "", False)
        If Not lofControleFrequenciaVerba.Grava(modGPLIB.mdiPrincipal.menuContFrequencia.Tag) Then
            '
            supRollback()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supSMsgBox(lofControleFrequenciaVerba.ObtemErro, 48)
            Exit Sub
        Else
            ' The form is closed only after a successful commit.
            supCommitTrans()
        End If
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = False
        '
        VBLibrary.VB6Methods.Unload6(Me)
        '
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reloading the rows from the business object.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo TrataErro
        '
        Call leitura()
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Keeps the container's position in step with the selected grid row, so later FieldByName
    ''' calls act on the visible row.
    ''' </summary>
    Private Sub trgVerba_RowChange() Handles trgVerba.RowChange
        Try
            glfGrid.Dados.Index = trgVerba.RowIndex
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
