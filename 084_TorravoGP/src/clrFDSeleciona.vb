' Lets the user enter a value for each field row supplied by a clsFDSelecionaBLL object, shown in
' an editable grid. Form_Load defines the grid columns first, then loads the BLL's Dados container
' into them, so Seleciona must be set before the form loads. Values in the "Conteúdo" column come
' from a lookup opened by the cell button or by any key except backspace. Each value is checked
' with the BLL's Valida against fields already filled, then the whole grid is written back with
' Atualiza. Hidden columns carry the per-row field name and type that the lookup and the
' validation read.
Imports SULibrary
Imports VBLibrary

Public Class clrFDSeleciona
    Inherits SUControlador
    Private lofTipoDoc As Short
    Private lofNumeroDoc As Short
    ''' <summary>
    ''' Supplies the rows in Leitura and receives every change through Atualiza. It is never created
    ''' here, so it must be assigned through Seleciona before Form_Load.
    ''' </summary>
    Private lofFDSeleciona As clsFDSelecionaBLL
    Private WithEvents glfGrid As clsGridData

    Public WriteOnly Property Seleciona() As clsFDSelecionaBLL
        Set(pfDSeleciona As clsFDSelecionaBLL)
            lofFDSeleciona = pfDSeleciona
        End Set
    End Property

    Public WriteOnly Property TipoDoc() As Short
        Set(pfpTipoDoc As Short)
            lofTipoDoc = pfpTipoDoc
        End Set
    End Property

    Public WriteOnly Property NumeroDoc() As Short
        Set(pfpNumeroDoc As Short)
            lofNumeroDoc = pfpNumeroDoc
        End Set
    End Property

    ''' <summary>
    ''' Columns must exist before Leitura loads data into them. Any error in either step goes to
    ''' supTrataErro instead of escaping the load.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(DirectCast(Form, VB6Form))

            InicializaGrade()
            Leitura()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Rows can neither be added nor deleted, and only the Informado column is editable. The hidden
    ''' columns are looked up by name in the handlers below, so their names must match fields in the
    ''' loaded container.
    ''' </summary>
    Private Sub InicializaGrade()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrid
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            CObj(trgGrid).ExitMode = SUControls.SUGridSelectionExitMode.Column
        End If
        trgGrid.Editable = True

        glfGrid.AdicionaColuna("dsCampoUsuario", SULibrary.enuGridColumnType.Alfanumerica, "Campo")
        With glfGrid.ColunaPorNome("dsCampoUsuario")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 30
            .Largura = 30
            .AlinhamentoConteudo = SUControls.SUGridAlignment.sugAlignLeft
            .AlinhamentoTitulo = SUControls.SUGridAlignment.sugAlignLeft

        End With

        glfGrid.AdicionaColuna("Informado", SULibrary.enuGridColumnType.Alfanumerica, "Conteúdo")
        With glfGrid.ColunaPorNome("Informado")
            .Editavel = True
            .Obrigatorio = False
            .ExibirBotaoConsulta = True
            .Tamanho = 100
            .Largura = 100
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.AdicionaColuna("nrQuery", SULibrary.enuGridColumnType.Numerica, "nrQuery")
        With glfGrid.ColunaPorNome("nrQuery")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 6
            .Largura = 6
            .Visivel = False
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.AdicionaColuna("nrCampo", SULibrary.enuGridColumnType.Numerica, "nrCampo")
        With glfGrid.ColunaPorNome("nrCampo")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 6
            .Largura = 6
            .Visivel = False
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.AdicionaColuna("nmCampo", SULibrary.enuGridColumnType.Alfanumerica, "nmCampo")
        With glfGrid.ColunaPorNome("nmCampo")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 40
            .Largura = 40
            .Visivel = False
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.AdicionaColuna("tpCampo", SULibrary.enuGridColumnType.Alfanumerica, "tpCampo")
        With glfGrid.ColunaPorNome("tpCampo")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 6
            .Largura = 6
            .Visivel = False
            .SaiZerado = True
            .SaiVazio = True
        End With

        ' Builds the grid from the column definitions alone; Leitura calls MontaGrid again once
        ' rows are loaded.
        glfGrid.MontaGrid()
    End Sub
    ''' <summary>
    ''' Copies the BLL's rows into the grid's own container, then enables saving and redraws the
    ''' grid to show them.
    ''' </summary>
    Private Sub Leitura()
        glfGrid.Dados.LoadFromContainer(lofFDSeleciona.Dados, "", False)

        sbbButtonBar.Buttons("Grava").Enabled = True
        glfGrid.MontaGrid()
    End Sub


    ''' <summary>
    ''' Pointing Dados at the grid's current row makes every FieldByName call below read that row.
    ''' The glb values are handed to supConsultaTabela2 through shared globals. The query text comes
    ''' from MontaPesquisa for this row index and field name.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try
            glfGrid.Dados.Index = trgGrid.RowIndex
            Select Case ColumnName
                Case "Informado"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glbTituloConsulta = "Filtro"
                    glbNomeTabela = "Query"
                    ' The field name and its user label are wrapped in brackets.
                    glbCampo = "[" & glfGrid.Dados.FieldByName("nmCampo").AsString & "]"
                    glbNomeColunas = "[" & glfGrid.Dados.FieldByName("dsCampoUsuario").AsString & "]"
                    glbRetorno = glfGrid.Dados.FieldByName("nmCampo").AsString

                    glbSQL = lofFDSeleciona.MontaPesquisa(CShort(glfGrid.Dados.Index), glfGrid.Dados.FieldByName("nmCampo").AsString)

                    supConsultaTabela2("NOVACONSULTA", glbSQL, 0, Nothing)

                    ' An empty glbItemSelect means nothing was chosen, and the cell is left
                    ' unchanged. Resetting it after use keeps a later lookup that returns nothing
                    ' from reusing this pick.
                    If glbItemSelect <> vbNullString Then

                        glfGrid.Dados.FieldByName("Informado").AsString = glbItemSelect & vbNullString
                        glfGrid.Atualiza()
                        glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        SendKeys("{TAB}", True)
                        glbItemSelect = VB6VariantMethods.Null6

                    End If

                    supVoltaCampo(trgGrid)
            End Select

            ' Runs even when no value was chosen, so the row is redrawn after every button click.
            glfGrid.AtualizaLinha(trgGrid.RowIndex)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A blank value clears the cell without calling Valida. Otherwise Valida gets the row index,
    ''' field name and numeric field type. If CShort cannot convert tpCampo, the error is caught
    ''' below. A rejected value shows a message and sets Cancel so the edit is refused. An accepted
    ''' value is stored and the whole container is pushed to the BLL, so later lookups and checks on
    ''' other rows see it.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try
            glfGrid.Dados.Index = trgGrid.RowIndex

            Select Case ColumnName
                Case "Informado"
                    If Trim(Value) = "" Then
                        glfGrid.Dados.FieldByName("Informado").AsString = ""
                    Else
                        If lofFDSeleciona.Valida(CShort(glfGrid.Dados.Index), glfGrid.Dados.FieldByName("nmCampo").AsString, CShort(glfGrid.Dados.FieldByName("tpCampo").AsString), Value) = False Then
                            supSMsgBox(glfGrid.Dados.FieldByName("dsCampoUsuario").AsString & " não encontrado considerando os campos já preenchidos.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        glfGrid.Dados.FieldByName("Informado").Value = Value

                        glfGrid.Dados.Index = Row
                        glfGrid.Atualiza()
                        lofFDSeleciona.Atualiza(glfGrid.Dados)
                    End If
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Disabling Grava first keeps a second click from repeating the save before the form closes.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False

            lofFDSeleciona.Atualiza(glfGrid.Dados)

            supFechaForm(Form)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Blanks Informado on every row, then sends the cleared rows to the BLL so its state matches
    ''' the grid.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            trgGrid.RowIndex = 0
            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                glfGrid.Dados.FieldByName("Informado").AsString = ""
                glfGrid.Dados.MoveNext()
            End While
            lofFDSeleciona.Atualiza(glfGrid.Dados)
            glfGrid.Dados.MoveFirst()
            glfGrid.Atualiza()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every key except backspace (8) is swallowed and opens the lookup instead, so text cannot be
    ''' typed in directly. Backspace passes through, which lets the user empty a cell; CellValidate
    ''' then accepts the blank value without calling Valida.
    ''' </summary>
    Public Sub trgGrid_KeyPress(ByRef KeyAscii As Short)
        Try
            glfGrid.Dados.Index = trgGrid.RowIndex

            If (KeyAscii <> 8) Then
                KeyAscii = 0 'Força preenchimento com o botão
                Me.glfGrid_ButtonClick("Informado")
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' InicializaGrade binds trgGrid and Leitura uses sbbButtonBar, so both must be assigned before
    ''' Form_Load.
    ''' </summary>
    Public WithEvents trgGrid As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

End Class
