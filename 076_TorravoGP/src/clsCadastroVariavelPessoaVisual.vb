' Builds an editable grid whose columns are generated from the variable field definitions of a
' registration type, fills it with one person's stored values, and checks entries cell by cell and
' row by row. MontarGrid must run first: it loads the field list into CadastroVariavel.Campos, and
' InserirLinhaFinal and ValidarLinha later walk that same list to read each row's columns by field
' identifier. The grid raises ToolTip and ValidateCell events that this class answers through the
' same field definitions. The two helper objects are created on first use and shared by all of
' these methods.
Imports SULibrary.modSULIB
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports SUStringOp
Imports SUExprOp
Imports VBLibrary.VB6Methods

Friend Class clsCadastroVariavelPessoaVisual
    '------------------------------------------------------------------------------------------
    '   Propriedades Lazy. Quando inicializar os GP.DAO GP.Dominio podemos inicia-los no
    '   construtor para evitar verificações. (apenas em metodos que realmente necessitem de sua
    '   funcionalidade)
    '   Podemos iniciar outros componentes pelo construtor?
    '------------------------------------------------------------------------------------------
    Private glfCadVar_lazy As clsCadastroVariavel

    ''' <summary>
    ''' Created on first read through glfCadVerPessoa; MontarGrid uses it only to fetch the person's
    ''' stored values.
    ''' </summary>
    Private glfCadVerPessoa_lazy As clsCadastroVariavelPessoa

    ''' <summary>
    ''' Declared WithEvents so the tooltip and cell-validation handlers below receive its events.
    ''' </summary>
    Private WithEvents glfGridDados As New clsGridData()
    ''' <summary>
    ''' Set to 1 at the start of MontarGrid and passed to CarregarCampos; QtdeCamposChave reports
    ''' whatever value it holds after that call.
    ''' </summary>
    Private glfQtdeCamposChave As Int16

    ''' <summary>
    ''' Creates the field-definition object on first read, so every method sees the same instance
    ''' and its Campos cursor.
    ''' </summary>
    Private Property glfCadVar As clsCadastroVariavel
        Get
            If glfCadVar_lazy Is Nothing Then
                glfCadVar_lazy = New clsCadastroVariavel()
            End If
            Return glfCadVar_lazy
        End Get
        Set(ByVal value As clsCadastroVariavel)
            glfCadVar_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand creation as glfCadVar.
    ''' </summary>
    Private Property glfCadVerPessoa As clsCadastroVariavelPessoa
        Get
            If glfCadVerPessoa_lazy Is Nothing Then
                glfCadVerPessoa_lazy = New clsCadastroVariavelPessoa()
            End If
            Return glfCadVerPessoa_lazy
        End Get
        Set(ByVal value As clsCadastroVariavelPessoa)
            glfCadVerPessoa_lazy = value
        End Set
    End Property

    Public ReadOnly Property GridDados As clsGridData
        Get
            Return glfGridDados
        End Get
    End Property
    ''' <summary>
    ''' Reading this creates the field-definition object if needed, through the lazy glfCadVar
    ''' getter.
    ''' </summary>
    Public ReadOnly Property CadastroVariavel As clsCadastroVariavel
        Get
            Return glfCadVar
        End Get
    End Property
    Public ReadOnly Property QtdeCamposChave As Int16
        Get
            Return glfQtdeCamposChave
        End Get
    End Property

    Public Sub MontarGrid(ByVal parcdTpCadastro As Integer, ByVal parcdUsuario As Integer, ByVal parcdPessoa As Integer)
        '------------------------------------------------------------------------------------------------------------
        '   Descrição:
        '       Monta o Grid de Dados dos campos variáveis da pessoa
        '------------------------------------------------------------------------------------------------------------
        Dim wvarSQL As String = ""
        ' Longest combo description found so far; it is not reset between fields, so a wide combo
        ' widens later columns too.
        Dim wvarComprColuna As Int16 = 0
        Dim wobjRSTabelaCampo As New clsContainer
        Dim wobjRSDados As New clsContainer
        Dim wvarTipoColuna As enuGridColumnType
        Dim wvarCampo As String = ""
        Dim wvarId As Integer = 0

        ' Reset before loading so each rebuild passes the same starting value to CarregarCampos.
        glfQtdeCamposChave = 1

        '### Carrega os campos cadastrados para a tabela de acordo com o tipo de cadastro
        CadastroVariavel.CarregarCampos(parcdTpCadastro, parcdUsuario, glfQtdeCamposChave)
        With CadastroVariavel.Campos
            glfGridDados.PermiteInserirRegistros = True
            glfGridDados.PermiteExcluirRegistros = True
            glfGridDados.ExcluirLinhaVaziaAoSair = False
            glfGridDados.Editavel = True

            .MoveFirst()
            While Not .EOF
                ' Each field's identifier is both the grid column name and the data column name
                ' used later to read the row values.
                wvarCampo = CadastroVariavel.Campos.FieldByName("dsIdentificacaoCampo").AsString
                ' Order decides the type: a field with idConsistencia "S" becomes a combo table
                ' column even if tpCampo or the decimals would pick another type.
                If .FieldByName("idConsistencia").AsString = "S" Then
                    wvarTipoColuna = enuGridColumnType.gcTable
                ElseIf .FieldByName("tpCampo").AsString = "A" Then
                    wvarTipoColuna = enuGridColumnType.gcDate
                ElseIf .FieldByName("tpCampo").AsString = "D" Then
                    wvarTipoColuna = enuGridColumnType.gcInteger
                ElseIf .FieldByName("vlDecimaisCampo").AsInteger > 0 Then
                    wvarTipoColuna = enuGridColumnType.gcDecimal
                Else
                    wvarTipoColuna = enuGridColumnType.gcChar
                End If

                '# Adiciona a coluna para o Grid
                glfGridDados.AdicionaColuna(wvarCampo, wvarTipoColuna, .FieldByName("dsLabelTela").AsString)
                glfGridDados.ColunaPorNome(wvarCampo).Editavel = True
                glfGridDados.ColunaPorNome(wvarCampo).ExibirBotaoConsulta = False


                '# Adiciona Valores para combo (TablelaCampos)
                If .FieldByName("idConsistencia").AsString = "S" Then
                    wvarSQL = "Select cdTabelaCampo, dsTabelaCampo from VAR_TABELADECAMPO"
                    wvarSQL = wvarSQL & " where cdTipoCadastro = " & parcdTpCadastro
                    wvarSQL = wvarSQL & " And nrCampoBoletim = " & .FieldByName("nrCampoBoletim").AsString

                    ' The same container is reloaded for every combo field, replacing the previous
                    ' field's options.
                    wobjRSTabelaCampo.LoadFromSQL(wvarSQL, glbDatabaseEmpresaODBC, 0, False)

                    ' A blank first option lets the user leave the field empty.
                    glfGridDados.ColunaPorNome(wvarCampo).AddItemCombo("", "")

                    wobjRSTabelaCampo.MoveFirst()
                    While Not wobjRSTabelaCampo.EOF
                        glfGridDados.ColunaPorNome(wvarCampo).AddItemCombo(wobjRSTabelaCampo.FieldByName("cdTabelaCampo").AsString, wobjRSTabelaCampo.FieldByName("dsTabelaCampo").AsString)
                        If wvarComprColuna < Len6(wobjRSTabelaCampo.FieldByName("dsTabelaCampo").AsString) Then
                            wvarComprColuna = Len6(wobjRSTabelaCampo.FieldByName("dsTabelaCampo").AsString)
                        End If
                        wobjRSTabelaCampo.MoveNext()
                    End While
                End If
                '# Campo não obrigatório na interface, a validação é feita internamente (clsCadastroValor.ValidaBD).
                '# De acordo com a sua obrigatoriedade da BD
                glfGridDados.ColunaPorNome(wvarCampo).Obrigatorio = False
                glfGridDados.ColunaPorNome(wvarCampo).Tamanho = .FieldByName("vlTamanhoCampo").AsInteger
                ' Width is the field size unless the label is longer; for example, size 10 with a
                ' label whose Len6 is 13 gives width 15, and a combo description of 20 then raises
                ' it to 22.
                If .FieldByName("vlTamanhoCampo").AsInteger > Len6(.FieldByName("dsLabelTela").AsString) Then
                    glfGridDados.ColunaPorNome(wvarCampo).Largura = .FieldByName("vlTamanhoCampo").AsInteger
                Else
                    glfGridDados.ColunaPorNome(wvarCampo).Largura = Len6(.FieldByName("dsLabelTela").AsString) + 2
                End If
                If wvarComprColuna > glfGridDados.ColunaPorNome(wvarCampo).Largura Then
                    glfGridDados.ColunaPorNome(wvarCampo).Largura = wvarComprColuna + 2
                End If
                ' Only tpCampo "N" is right-aligned; dates, integers from "D" and combos stay
                ' left-aligned.
                If .FieldByName("tpCampo").AsString = "N" Then
                    glfGridDados.ColunaPorNome(wvarCampo).AlinhamentoTitulo = SUGridAlignment.glDireita
                    glfGridDados.ColunaPorNome(wvarCampo).AlinhamentoConteudo = SUGridAlignment.glDireita
                Else
                    glfGridDados.ColunaPorNome(wvarCampo).AlinhamentoTitulo = SUGridAlignment.glEsquerda
                    glfGridDados.ColunaPorNome(wvarCampo).AlinhamentoConteudo = SUGridAlignment.glEsquerda
                End If

                .MoveNext()
            End While
        End With

        '### Carrega os dados do funcionário
        glfGridDados.Dados.LoadFromContainer(glfCadVerPessoa.CarregarDados(CadastroVariavel, parcdPessoa), "", False)
    End Sub

    Public Sub InserirLinhaFinal()
        Dim wvarP4Coluna As String = ""

        ' Dados is EOF after MoveLast only when there are no rows; in that case nothing is
        ' inserted.
        glfGridDados.Dados.MoveLast()
        If Not glfGridDados.Dados.EOF Then
            wvarP4Coluna = ""
            glfCadVar.Campos.MoveFirst()
            While Not glfCadVar.Campos.EOF
                wvarP4Coluna = wvarP4Coluna & glfGridDados.Dados.FieldByName(glfCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString
                glfCadVar.Campos.MoveNext()
            End While
            ' Values of every field in the last row are joined and trimmed, so a new row is added
            ' only if the last one holds some non-blank text; a row of only spaces does not count.
            If Trim(wvarP4Coluna) <> "" Then
                glfGridDados.Dados.Insert()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tooltip for a cell is the message CadastroVariavel returns for that column's field,
    ''' whatever the row.
    ''' </summary>
    Private Sub glfGridDados_FetchToolTip(ByVal Row As Integer, Col As Short, ByVal ColumnName As String, ColumnText As String, ByRef Value As String) Handles glfGridDados.FetchToolTip
        Value = CadastroVariavel.mensagem(ColumnName)
    End Sub

    Public Function ValidarLinha(ByVal Row As Integer) As Boolean
        Dim wvarMsg As String = ""
        Dim wvarValor As String = ""
        Dim wvarCampo As String = ""
        Dim wvarErro As Boolean = False

        ' Moves the data cursor to the row so every FieldByName below reads that row.
        glfGridDados.Dados.Index = Row
        glfCadVar.Campos.MoveFirst()
        While Not glfCadVar.Campos.EOF
            wvarCampo = glfCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString
            wvarValor = wvarValor & glfGridDados.Dados.FieldByName(wvarCampo).AsString
            wvarMsg = glfCadVar.ValidaCampo(wvarCampo, CStr(glfGridDados.Dados.FieldByName(wvarCampo).Value))
            ' One failing field is enough to mark the row as wrong; every field is still
            ' validated.
            wvarErro = wvarErro Or wvarMsg <> ""
            glfCadVar.Campos.MoveNext()
        End While
        ' A row whose joined values are exactly empty passes without checks; unlike
        ' InserirLinhaFinal there is no Trim, so spaces make the row count as filled.
        Return wvarValor = "" Or Not wvarErro
    End Function

    Private Sub glfGridDados_CellValidate(ByVal Row As Integer, Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridDados.ValidateCell
        Dim wvarMsg As String = ""

        ' Positions the cursor on the edited row before ValidaCampo runs.
        glfGridDados.Dados.Index = Row
        wvarMsg = CadastroVariavel.ValidaCampo(ColumnName, Value)
        If Trim(wvarMsg) <> "" Then
            supSMsgBox(wvarMsg, 48)
            ' Setting Cancel rejects the edit after the message is shown.
            Cancel = True
        End If

        ' Sets the index again after validation so the cursor is left on the edited row whatever
        ' ValidaCampo did.
        glfGridDados.Dados.Index = Row
    End Sub
End Class
