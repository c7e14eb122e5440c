' Builds an editable grid whose columns come from the field definitions loaded into a
' clsCadastroVariavel. It fills the grid with the rows that clsCadastroVariavelFunc.CarregarDados
' returns for parCdMatricula and parSqContrato, and validates cells and rows through that same
' definition. MontarGrid must run first, because it loads the Campos that InserirLinhaFinal,
' ValidarLinha and the event handlers walk. Both helper objects are created on first access and
' kept for the life of this instance. The grid is held WithEvents so its tooltip and
' cell-validation events are answered here.
Imports SULibrary
Imports VBLibrary.VB6Methods

Class clsCadastroVariavelFuncVisual

    Private glfCadVarInstancia As clsCadastroVariavel
    Private glfCadVerFuncionarioInstancia As clsCadastroVariavelFunc
    Private WithEvents glfGridDados As New clsGridData

    ''' <summary>
    ''' Created on first read, so CadastroVariavel and the other members reach one shared definition
    ''' object per instance.
    ''' </summary>
    Private Property glfCadVar As clsCadastroVariavel
        Get
            If glfCadVarInstancia Is Nothing Then
                glfCadVarInstancia = New clsCadastroVariavel
            End If
            Return glfCadVarInstancia
        End Get
        Set(value As clsCadastroVariavel)
            glfCadVarInstancia = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation for the object that reads the stored rows.
    ''' </summary>
    Private Property glfCadVerFuncionario As clsCadastroVariavelFunc
        Get
            If glfCadVerFuncionarioInstancia Is Nothing Then
                glfCadVerFuncionarioInstancia = New clsCadastroVariavelFunc
            End If
            Return glfCadVerFuncionarioInstancia
        End Get
        Set(value As clsCadastroVariavelFunc)
            glfCadVerFuncionarioInstancia = value
        End Set
    End Property

    Public ReadOnly Property GridDados As clsGridData
        Get
            Return glfGridDados
        End Get
    End Property

    Public ReadOnly Property CadastroVariavel As clsCadastroVariavel
        Get
            Return glfCadVar
        End Get
    End Property

    ''' <summary>
    ''' Columns are added in the record order of CadastroVariavel.Campos. Rows are loaded only after
    ''' every column exists, so each field of the returned container has a matching column.
    ''' </summary>
    Sub MontarGrid(parcdTpCadastro As Short, parcdUsuario As Short, parCdMatricula As Integer, parSqContrato As Short)

        Dim wDsLabelTela As String = ""
        Dim wdsIdentificacaoCampo As String = ""
        Dim wconsistencia As String = ""
        Dim wmaiorTamanhoConsistencia As Short = 0
        Dim wdados As New clsContainer
        Dim wconsistencia1 As New clsContainer
        Dim wtipo As enuGridColumnType
        Dim wtabelacampo As String = ""

        ' The key-field count is fixed at 2 and passed to CarregarCampos. QtdeCamposChave reports
        ' 0 until this runs.
        glfQtdeCamposChave = 2
        CadastroVariavel.CarregarCampos(parcdTpCadastro, parcdUsuario, glfQtdeCamposChave)

        wdados = CadastroVariavel.Campos
        GridDados.PermiteInserirRegistros = True
        GridDados.PermiteExcluirRegistros = True
        GridDados.ExcluirLinhaVaziaAoSair = False
        GridDados.Editavel = True

        wdados.MoveFirst()
        Do While Not wdados.EOF
            wDsLabelTela = wdados.FieldByName("dsLabelTela").AsString
            wdsIdentificacaoCampo = wdados.FieldByName("dsIdentificacaoCampo").AsString
            ' Column type: idConsistencia = S gives a combo whatever tpCampo is. Otherwise A is
            ' text and D is date. Anything else is decimal when vlDecimaisCampo > 0, else numeric.
            If wdados.FieldByName("idConsistencia").AsString = "S" Then
                wtipo = enuGridColumnType.COMBO
            Else
                Select Case wdados.FieldByName("tpCampo").AsString
                    Case "A"
                        wtipo = enuGridColumnType.TEXTO
                    Case "D"
                        wtipo = enuGridColumnType.DATA
                    Case Else
                        If wdados.FieldByName("vlDecimaisCampo").AsInteger > 0 Then
                            wtipo = enuGridColumnType.DECIMAL
                        Else
                            wtipo = enuGridColumnType.NUMERICO
                        End If
                End Select
            End If
            GridDados.AdicionaColuna(wdsIdentificacaoCampo, wtipo, wDsLabelTela)

            GridDados.ColunaPorNome(wdsIdentificacaoCampo).Editavel = True
            GridDados.ColunaPorNome(wdsIdentificacaoCampo).ExibirBotaoConsulta = False

            wconsistencia = wdados.FieldByName("idConsistencia").AsString
            If wconsistencia = "S" Then

                ' Combo choices come from the VAR_TABELADECAMPO rows for this cadastro type and
                ' the field's nrCampoBoletim. A blank entry is added first so the cell can be left
                ' empty.
                wtabelacampo = "Select cdTabelaCampo, dsTabelaCampo from VAR_TABELADECAMPO"
                wtabelacampo = wtabelacampo & " where cdTipoCadastro = " & parcdTpCadastro
                wtabelacampo = wtabelacampo & " And nrCampoBoletim = " & wdados.FieldByName("nrCampoBoletim").AsString

                wconsistencia1.LoadFromSQL(wtabelacampo, glbDatabaseEmpresaODBC)

                GridDados.ColunaPorNome(wdsIdentificacaoCampo).AddItemCombo("", "")

                wconsistencia1.MoveFirst()
                Do While Not wconsistencia1.EOF
                    GridDados.ColunaPorNome(wdsIdentificacaoCampo).AddItemCombo(wconsistencia1.FieldByName("cdTabelaCampo").AsString, wconsistencia1.FieldByName("dsTabelaCampo").AsString)
                    ' wmaiorTamanhoConsistencia is declared outside the field loop and never
                    ' reset. It holds the longest combo description seen so far and is also
                    ' compared against the widths of later columns, combo or not.
                    If wmaiorTamanhoConsistencia < Len6(wconsistencia1.FieldByName("dsTabelaCampo").AsString) Then
                        wmaiorTamanhoConsistencia = Len6(wconsistencia1.FieldByName("dsTabelaCampo").AsString)
                    End If
                    wconsistencia1.MoveNext()
                Loop

                ' A fresh container is used for the next combo query.
                wconsistencia1 = New clsContainer

            End If
            GridDados.ColunaPorNome(wdsIdentificacaoCampo).Obrigatorio = False

            GridDados.ColunaPorNome(wdsIdentificacaoCampo).Tamanho = wdados.FieldByName("vlTamanhoCampo").AsInteger
            ' Width is the field size when it exceeds the label length, else the label length + 2.
            ' Size 5 with a 9-character label gives 11, and size 20 gives 20. A 25-character combo
            ' description then widens either to 27.
            If wdados.FieldByName("vlTamanhoCampo").AsInteger > Len6(wdados.FieldByName("dsLabelTela").AsString) Then
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).Largura = wdados.FieldByName("vlTamanhoCampo").AsInteger
            Else
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).Largura = Len6(wdados.FieldByName("dsLabelTela").AsString) + 2
            End If
            If wmaiorTamanhoConsistencia > GridDados.ColunaPorNome(wdsIdentificacaoCampo).Largura Then
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).Largura = wmaiorTamanhoConsistencia + 2
            End If
            ' Only tpCampo N is right-aligned. Every other type, including combos, is
            ' left-aligned.
            If wdados.FieldByName("tpCampo").AsString = "N" Then
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).AlinhamentoTitulo = SUControls.SUGridAlignment.RIGHT_ALIGN
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).AlinhamentoConteudo = SUControls.SUGridAlignment.RIGHT_ALIGN
            Else
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).AlinhamentoTitulo = SUControls.SUGridAlignment.LEFT_ALIGN
                GridDados.ColunaPorNome(wdsIdentificacaoCampo).AlinhamentoConteudo = SUControls.SUGridAlignment.LEFT_ALIGN
            End If

            wdados.MoveNext()
        Loop
        wdados = Nothing

        ' The stored rows are copied into the grid data through LoadFromContainer.
        GridDados.Dados.LoadFromContainer(glfCadVerFuncionario.CarregarDados(CadastroVariavel, parCdMatricula, parSqContrato))

    End Sub

    ''' <summary>
    ''' Appends a row only when the last row has some non-blank content, so repeated calls never
    ''' stack empty rows at the end. When MoveLast leaves the data at EOF, no row is added here.
    ''' </summary>
    Sub InserirLinhaFinal()

        Dim wchave As String = ""
        GridDados.Dados.MoveLast()
        If Not GridDados.Dados.EOF Then
            wchave = ""
            glfCadVar.Campos.MoveFirst()
            Do While Not glfCadVar.Campos.EOF
                wchave = wchave & GridDados.Dados.FieldByName(glfCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString
                glfCadVar.Campos.MoveNext()
            Loop
            If Trim(wchave) <> "" Then
                GridDados.Dados.Insert()
            End If
        End If

    End Sub

    Private Sub glfGridDados_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String,
                          ByVal ColumnText As String, ByRef Value As String) Handles glfGridDados.FetchToolTip

        ' Tooltip text is whatever CadastroVariavel.mensagem returns for the column under the
        ' pointer.
        Value = CadastroVariavel.mensagem(ColumnName)

    End Sub

    ''' <summary>
    ''' Every field is validated, without stopping at the first error. The row passes when no field
    ''' reports a message, or when the joined field text is exactly empty. A fully blank row
    ''' therefore passes even if a field would report an error, while a row holding only spaces is
    ''' still checked.
    ''' </summary>
    Function ValidarLinha(Row As Integer) As Boolean

        Dim wmensagem As String = ""
        Dim wchave As String = ""
        Dim wvalor As String = ""
        Dim wtemerro As Boolean = False

        ' Positions the grid data on Row so FieldByName reads that row's values.
        GridDados.Dados.Index = Row
        CadastroVariavel.Campos.MoveFirst()
        Do While Not CadastroVariavel.Campos.EOF
            wvalor = CadastroVariavel.Campos.FieldByName("dsIdentificacaoCampo").AsString
            wchave = wchave & GridDados.Dados.FieldByName(wvalor).AsString
            wmensagem = CadastroVariavel.ValidaCampo(wvalor, CStr(GridDados.Dados.FieldByName(wvalor).Value))
            wtemerro = wtemerro Or wmensagem <> ""
            CadastroVariavel.Campos.MoveNext()
        Loop

        Return (wchave = "") Or (Not wtemerro)

    End Function

    Private Sub glfGridDados_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String,
                ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridDados.ValidateCell
        Dim wmensagem As String = ""

        GridDados.Dados.Index = Row

        ' A non-blank message from ValidaCampo is shown with an exclamation icon, and Cancel is
        ' set to True for this cell.
        wmensagem = CadastroVariavel.ValidaCampo(ColumnName, Value)
        If Trim(wmensagem) <> "" Then
            supSMsgBox(wmensagem, vbExclamation)
            Cancel = True
        End If

        ' Row is set again after validation and any message box, so the data cursor is on Row when
        ' the handler returns.
        GridDados.Dados.Index = Row

    End Sub
    ''' <summary>
    ''' Set to 2 by MontarGrid; exposed read-only through QtdeCamposChave.
    ''' </summary>
    Dim glfQtdeCamposChave As Short
    Public ReadOnly Property QtdeCamposChave As Short
        Get
            Return glfQtdeCamposChave
        End Get
    End Property

End Class
