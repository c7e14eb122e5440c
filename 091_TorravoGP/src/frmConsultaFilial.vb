' Lists the active branches (Filial rows with no deactivation date, ordered by name) in an
' editable grid with a check column, and collects the checked branch codes into the public
' glfListaFilial container. Form_Load calls InicializaGrade, which defines the columns and then
' calls InicializaCampos to fill the rows from the database. After each click, key press or
' reload, HabilitaBotaoSelecionar enables the Grava button only while at least one row is checked.
' Grava runs CarregaListaFiliais, which rebuilds glfListaFilial from the checked rows and unloads
' the form.
Imports VBLibrary
Imports VBLibrary.DAO
Imports VBLibrary.VB6
Imports VBLibrary.VBCast
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSUSQL
Imports System.Runtime.InteropServices
Public Partial Class frmConsultaFilial

    Private Declare Sub Sleep Lib "kernel32.dll" (ByVal dwMilliseconds As Integer)
    Private WithEvents glfGrid As clsGridData

    '--------------------------------------------------------------------------------------------
    Private glfListaFilial_lazy As clsContainer

    ''' <summary>
    ''' Lazy property: the getter creates an empty container whenever the field is Nothing, so
    ''' assigning Nothing and then reading the property yields a fresh, empty container.
    ''' </summary>
    Public Property glfListaFilial() As clsContainer
        Get
            If glfListaFilial_lazy Is Nothing Then
                glfListaFilial_lazy = New clsContainer
            End If
            Return glfListaFilial_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfListaFilial_lazy = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    Private Sub CarregaListaFiliais()
        '------------------------------------------------------------------------------------------------------
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        '
        glfListaFilial = Nothing
        ' The Nothing assignment above discards any earlier list, and this read through the getter
        ' creates a new container. The cdFilial field is therefore defined on a clean container,
        ' and codes from an earlier save never pile up.
        glfListaFilial.AddField("cdFilial", enuContainerDataType.CTN_Integer)
        '
        Do While Not glfGrid.Dados.EOF
            ' The flag is stored as text written by CStr, such as "False", so CBool turns it back
            ' into a Boolean.
            If CBool(glfGrid.Dados.Fields("Selecionar").AsString) Then
                glfListaFilial.Insert()
                ' Código was written as text from cdFilial and is read back here as an integer.
                glfListaFilial.Fields("cdFilial").AsInteger = glfGrid.Dados.Fields("Código").AsInteger
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' Grava is turned off before the form unloads, so the list is not built a second time.
        sbbButtonBar.ButtonEnabled("Grava") = False
        Unload6(Me)
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub InicializaCampos()
        '------------------------------------------------------------------------------------------------------
        '
        Dim lrAux As DAORecordset
        Dim lsSql As String
        '
        lsSql = "Select * from Filial " & _
                " Where dt_desativacao Is Null " & _
                " order by NmFilial "
        '
        Call supCreateRecordset(lsSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardReadOnly, glbPlataforma, lrAux)
        '
        glfGrid.Dados.DeleteAll()
        ' Each active branch becomes one grid row with its check box cleared. The grid is emptied
        ' first, so a reload replaces the rows instead of adding to them.
        Do Until lrAux.EOF
            With glfGrid
                .Dados.Insert()
                .Dados.Fields("Selecionar").AsString = CStr(False)
                .Dados.Fields("Código").AsString = CStr(lrAux!cdFilial.Value)
                .Dados.Fields("Descrição").AsString = CStr(lrAux!NmFilial.Value)
            End With
            lrAux.MoveNext()
        Loop
        '
        glfGrid.Dados.MoveFirst()
        ' The recordset is closed only after every row has been copied into the grid.
        lrAux.Close()
        '
        glfGrid.MontaGrid()
        ' The grid is refreshed to show the rows just loaded, and the cursor is left on the first
        ' row.
        glfGrid.Atualiza()
        '
        trgGrade.Enabled = True
        '
        Call HabilitaBotaoSelecionar()
        '
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub HabilitaBotaoSelecionar()
        '------------------------------------------------------------------------------------------------------
        Dim llHabilita As Boolean = False
        '
        glfGrid.Dados.MoveFirst()
        '
        Do While Not glfGrid.Dados.EOF()
            ' Compares against the exact text "True", which is what CStr(True) produces.
            If glfGrid.Dados.Fields("Selecionar").AsString = "True" Then
                llHabilita = True
                ' One checked row is enough to enable Grava, so the scan stops at the first one
                ' found.
                Exit Do
            End If
            glfGrid.Dados.MoveNext()
        Loop
        '
        glfGrid.Dados.MoveFirst()
        ' The cursor is back on the first row at this point, which is where the loop in
        ' CarregaListaFiliais starts from.
        sbbButtonBar.ButtonEnabled("Grava") = llHabilita
        '
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub InicializaGrade()
        '------------------------------------------------------------------------------------------------------
        '
        glfGrid = New clsGridData
        '
        With glfGrid
            'Associa o componente trgGrade com o objeto responsável pela manipulação dos dados
            .Grid = CType(trgGrade, ISUGrid)
            ' With insert and delete disabled, the rows are exactly the branches loaded by
            ' InicializaCampos.
            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .ExcluirLinhaVaziaAoSair = False
            .Editavel = True
            .PermiteOrdenarEditavel = False
        End With
        '
        trgGrade.Editable = True
        trgGrade.Sorted = False
        trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.RowExit
        '
        glfGrid.AdicionaColuna("Selecionar", enuGridColumnType.Flag, "Selecionar")
        '
        With glfGrid.ColunaPorNome("Selecionar")
            ' Selecionar is the only editable column, so checking rows is the only change a user
            ' can make.
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 15
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Center
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Center
        End With
        '
        glfGrid.AdicionaColuna("Código", enuGridColumnType.Number, "Código")
        '
        With glfGrid.ColunaPorNome("Código")
            ' Código is read-only because CarregaListaFiliais copies it directly into the result
            ' list.
            .Editavel = False
            .Visivel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Largura = 10
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Right
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Right
        End With
        '
        glfGrid.AdicionaColuna("Descrição", enuGridColumnType.Text, "Descrição")
        '
        With glfGrid.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 50
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Left
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Left
        End With
        '
        glfGrid.MontaGrid()
        '
        Call InicializaCampos()
        '
    End Sub

    Private Sub glfFila_Notifica(ByVal parStatus As String)
        Try
            ' Sends the status text to the progress display with a value of 0.0. DoEvents6 then
            ' lets the screen repaint while work continues.
            InstanciaProgressoAtualiza(parStatus, "", "", "", 0.0)
            DoEvents6()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the list, which clears every check box and disables Grava.
    ''' </summary>
    Private Sub mskdtCompetencia_Leave()
        Try
            Call InicializaCampos()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            Call CarregaListaFiliais()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Grava is disabled first. After the reload every row is unchecked, so HabilitaBotaoSelecionar
    ''' leaves it disabled.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            Call InicializaCampos()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------------------------------------------
    Private Sub Form_Load()
        '------------------------------------------------------------------------------------------------------
        Try
            Call ajustaPropriedadesPadrao(Me)
            ' Centers the form on the screen. For example, a screen height of 1000 and a form
            ' height of 600 give a Top of 200.
            Me.Top = (Screen6.Height - Me.Height) / 2
            Me.Left = (Screen6.Width - Me.Width) / 2
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            Call InicializaGrade()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            '
            ' Ao abrir zera todas as globais.
            glbCdAtivo = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click can toggle a check box, so the Grava state is worked out again.
    ''' </summary>
    Private Sub trgGrade_Click() Handles trgGrade.Click
        Try
            HabilitaBotaoSelecionar()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A key press can also toggle the current row's flag, so the same check runs here.
    ''' </summary>
    Private Sub trgGrade_keyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
        Try
            HabilitaBotaoSelecionar()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub trgGrade_Validate(ByRef Cancel As Boolean) Handles trgGrade.Validate
    End Sub

End Class
