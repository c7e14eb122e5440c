Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Controller of the vacancy query screen. The mode chosen in cboConsulta decides which filter
''' fields and grid columns are shown; leaving a filter field locks it and, once enough filters are
''' set, loads the grid from SQL built by clsQuadroVagas.
''' </summary>
Public Class clrQuadroVagasConsulta
    Inherits SUControlador
    ''' <summary>
    ''' Privadas
    ''' </summary>
    ''' <remarks></remarks>
    Private glfIDExcluidos As String = ""           'Todos IDs excluidos na tela serão adicionados num campo txt e enviado para o servidor para exclusão dos mesmos.
    ''' <summary>
    ''' Set True in Form_Load and cleared on the first Form_Activate, so activation runs
    ''' AjustaCampos only once; later layout changes come from cboConsulta_Click.
    ''' </summary>
    Private glfPrimeiraVez As Boolean               'Usada para testar se é a primeira vez que está acessando a função Form_Activate().
    Private glfQuadroVagas As clsQuadroVagas        'Usada para instanciar o objeto clsQuadroVagas() para realizar as operações no banco de dados.
    ''' <summary>
    ''' Recordset used by mskCdCargo_Leave; CarregaGrade declares its own local of the same name.
    ''' </summary>
    Private snpCargo As DAORecordset


    Private WithEvents glfGrid As clsGridData

    Public ReadOnly Property QuadroVagas() As clsQuadroVagas
        Get
            Return glfQuadroVagas
        End Get
    End Property

    'BOTÕES DE FUNÇÕES
    Public Sub cboConsulta_Click()
        'Ocorre quando o usuário clicar em alguma das opções do cboConsulta().
        Try
            'Realiza o ajuste dos campos de acordo com o que foi selecionado do combo.
            Call AjustaCampos()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Once left, the mode combo stays disabled until InicializaForm (button Limpa) enables it
    ''' again, so filters already typed keep matching the mode.
    ''' </summary>
    Public Sub cboConsulta_Leave()
        'Ocorre quando o cboConsulta() perder o foco.
        Try
            'Desabilitando o cboConsulta() para o usuário não poder muda-lo depois de informações já terem sido informadas.
            cboConsulta.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Activate()
        'Ocorre sempre a ativação do form.
        Try
            'Verificando se é a primeira vez sendo ativado.
            If glfPrimeiraVez Then
                'Realiza o ajuste dos campos.
                Call AjustaCampos()
                'Muda a variável para falso pois não será mais a primeira vez que o form será ativado.
                glfPrimeiraVez = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub InicializaForm()
        'Inicializa todos os campos do form, ao acessar ou limpar o form.

        'Deleta todos os itens da grid.
        glfGrid.Dados.DeleteAll()

        'Desabilitando o botão Grava() tanto da barra de botões do sistema, para que não possa ser gravado sem que ao menos alguma modificação seja feita.
        sbbButtonBar.Buttons("Grava").Enabled = False
        'Desabilitando o botão Exclui(), pois a princípio não existe exclusão.
        sbbButtonBar.Buttons("Exclui").Enabled = False

        'Inicializando o campo de Mês de Referência.
        mskMesRef.Clear()
        'Habilitando o mesRef.
        mskMesRef.Enabled = True
        'Usando a data de referência do módulo comum para passar a ser a data inicial.
        mskMesRef.Text = Format6(glbDtRef, "mm/yyyy")
        'Habilitando o cboConsulta.
        cboConsulta.Enabled = True


        'Inicializando o campo de cargo.
        mskCdCargo.Enabled = True
        'Forçando o mskCdCargo() colocar código 0 na máscara padrão, pois ao mexer no cboConsulta() pode ter ocorrido a modificação
        'durante a execução do programa, tendo ai que resetar.
        mskCdCargo.Text = "0"
        'Inicializando a descriação do cargo.
        mskCdCargo.Description = ""

        'Zerando todas as seleções do lstTipocargo().
        Dim i As Short
        For i = 0 To lstTipoCargo.ListCount - 1
            If lstTipoCargo.Selected(i) Then
                lstTipoCargo.Selected(i) = False
            End If
        Next i

        'Posicionando o cboConsulta no primeiro item, se houver item selecionado.
        If cboConsulta.ListIndex > -1 Then cboConsulta.ListIndex = 0


        'Zerando variável de cargos excluídos.
        glfIDExcluidos = ""

        'Atualizando grid.
        glfGrid.Atualiza()
    End Sub

    Private Sub CarregaTipoCargo()
        'Carrega todos os tipos de cargo utilizando a o comando de AddItem não sendo necessário fazer o Fill().
        Dim snpTipocargo As DAORecordset

        ' If the recordset cannot be created the list is left empty.
        If Not supCreateRecordset( _
         "SELECT * " & _
          "FROM Tipocargo " & _
         "ORDER BY dsTipoCargo", _
           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
           TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpTipocargo) Then Exit Sub

        ' The Try starts only after the recordset exists, so Close is never called on one that
        ' failed to open.
        Try
            'Percorrendo o snpTipocargo() até o final.
            Do While Not snpTipocargo.EOF
                'Adicionando no lstTipoCargo() o tipo de cargo.
                lstTipoCargo.AddItem(snpTipocargo("dsTipoCargo").Value & Space(120) & " -#" & " " & snpTipocargo("cdtipocargo").Value)
                'Movendo para o próximo cargo.
                snpTipocargo.MoveNext()
            Loop
        Finally
            'Fechando o snpTipocargo().
            snpTipocargo.Close()
        End Try
    End Sub

    Private Sub InicializaGrade()
        'Ajustando a grid.
        Call trgGrade.Clear()

        'Grid data.
        Me.glfGrid = New clsGridData
        Me.glfGrid.Grid = trgGrade
        ' The grid is read-only: the user cannot insert, delete or edit rows.
        Me.glfGrid.PermiteInserirRegistros = False
        Me.glfGrid.PermiteExcluirRegistros = False
        Me.glfGrid.ExcluirLinhaVaziaAoSair = False
        Me.glfGrid.Editavel = False

        ' ExitMode is only set for the desktop grid.
        If supAmbienteDesktop() Then
            CObj(trgGrade).ExitMode = SUControls.SUGridSelectionExitMode.SUGridExitMoveBeyondLastCell
        End If

        'ID_CARGO
        Me.glfGrid.AdicionaColuna("cdCargo", enuGridColumnType.Number, "Cargo")
        With Me.glfGrid.ColunaPorNome("cdCargo")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .Mascara = "####" 'SUGL
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With

        'DSCARGO
        Me.glfGrid.AdicionaColuna("dsCargo", enuGridColumnType.Text, "Descrição")
        With Me.glfGrid.ColunaPorNome("dsCargo")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30 'SUGL
            .TipoColuna = enuGridColumnType.Text
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridLeft
        End With

        'DSTIPOCARGO
        Me.glfGrid.AdicionaColuna("dsTipoCargo", enuGridColumnType.Text, "Tipo Cargo")
        With Me.glfGrid.ColunaPorNome("dsTipoCargo")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30 'SUGL
            .TipoColuna = enuGridColumnType.Text
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridLeft
        End With

        'NRNIVEL
        Me.glfGrid.AdicionaColuna("nrNivel", enuGridColumnType.Number, "Nível")
        With Me.glfGrid.ColunaPorNome("nrNivel")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .Mascara = "####" 'SUGL
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With

        'DSNIVEL
        Me.glfGrid.AdicionaColuna("dsNivel", enuGridColumnType.Text, "Descrição")
        With Me.glfGrid.ColunaPorNome("dsNivel")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30 'SUGL
            .TipoColuna = enuGridColumnType.Text
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridLeft
        End With

        'CDLOTACAO
        Me.glfGrid.AdicionaColuna("cdLotacao", enuGridColumnType.Text, "Lotação")
        With Me.glfGrid.ColunaPorNome("cdLotacao")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 50
            .TipoColuna = enuGridColumnType.Text
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridLeft
        End With

        'DSLOTACAO
        Me.glfGrid.AdicionaColuna("dsLotacao", enuGridColumnType.Text, "Descrição")
        With Me.glfGrid.ColunaPorNome("dsLotacao")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.Text
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridLeft
        End With

        'QT_ORCADA
        Me.glfGrid.AdicionaColuna("qtOrcada", enuGridColumnType.Number, "Orçadas")
        With Me.glfGrid.ColunaPorNome("qtOrcada")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With

        'QT_OCUPADA
        Me.glfGrid.AdicionaColuna("qtOcupada", enuGridColumnType.Number, "Ocupadas")
        With Me.glfGrid.ColunaPorNome("qtOcupada")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With

        'QT_VACANCIA
        Me.glfGrid.AdicionaColuna("qtVacancia", enuGridColumnType.Number, "Vacância")
        With Me.glfGrid.ColunaPorNome("qtVacancia")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With


        'qtMovContrato
        Me.glfGrid.AdicionaColuna("qtMovContrato", enuGridColumnType.Number, "Mov. Contrato")
        With Me.glfGrid.ColunaPorNome("qtMovContrato")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With

        'qtSaldo
        Me.glfGrid.AdicionaColuna("qtSaldo", enuGridColumnType.Number, "Saldo")
        With Me.glfGrid.ColunaPorNome("qtSaldo")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.Number
            .AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridCenter
        End With


        'Montando grid.
        Me.glfGrid.MontaGrid()

        'Chamando a função inicializa para inicializar os campos do form.
        Call InicializaForm()

        'Habilitando grid.
        trgGrade.Enabled = True
    End Sub

    Public Sub Form_Load()
        'Ocorre durante do carregamento do form.
        Try
            'Instanciando o objeto de rotinas.
            glfQuadroVagas = New clsQuadroVagas
            'Inicializando variável e informando que ainda não foi exibido sequer uma vez o form.
            glfPrimeiraVez = True

            'Chamar ajuste padrão para uso nas rotinas da biblioteca SULIB de procura de tabelas.
            Call ajustaPropriedadesPadrao(Me.Form)

            'Inicializando a grade.
            Call InicializaGrade()


            'Adicionando no cboConsulta().
            cboConsulta.AddItem("Cargo", -1)
            cboConsulta.AddItem("Cargo/Lotação", -1)
            cboConsulta.AddItem("Cargo/Nível", -1)
            cboConsulta.AddItem("Tipo de Cargo", -1)
            cboConsulta.AddItem("Tipo de Cargo/Lotação", -1)
            cboConsulta.AddItem("Tipo de Cargo/Nível", -1)
            'Definindo o código de cada item do cboConsulta().
            cboConsulta.ItemData(0) = 0
            ' The rest of this class tests ListIndex, never ItemData, so the AddItem order above
            ' fixes what indexes 0 to 5 mean: 0 Cargo, 1 Cargo/Lotação, 2 Cargo/Nível, 3 Tipo de
            ' Cargo, 4 Tipo de Cargo/Lotação, 5 Tipo de Cargo/Nível. Reordering the items changes
            ' every mode test; the ItemData codes follow another order and are not read in this
            ' class.
            cboConsulta.ItemData(1) = 3
            cboConsulta.ItemData(2) = 1
            cboConsulta.ItemData(3) = 2
            cboConsulta.ItemData(4) = 4
            cboConsulta.ItemData(5) = 5
            'Começando definindo o cboConsulta() como item 0.        
            cboConsulta.ListIndex = 0


            'Carregando a descrição do tipo do cargo sem ser pelo Fill(), pois não seria possível realiza-lo neste caso.
            Call CarregaTipoCargo()

            'Adicionando no campo de mês de referência a data de referência do módulo comum para deixa-lo mais amigável.
            mskMesRef.Text = Format6(glbDtRef, "mm/yyyy")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub AjustaCampos()
        'Realiza os ajustes necessários nos campos do form, dependendo da opção selecionada do combo box cboConsulta().

        mskCdCargo.Visible = ((cboConsulta.ListIndex = 0) Or (cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 2))
        mskCdCargo.Enabled = ((cboConsulta.ListIndex = 0) Or (cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 2))
        'Forçando o mskCdCargo() colocar código 0 na máscara padrão, pois ao mexer no cboConsulta() pode ter ocorrido a modificação
        'durante a execução do programa, tendo que resetar.
        mskCdCargo.Text = "0"
        'Descrição do Cargo.
        'Inicializando a descriação do cargo.
        mskCdCargo.Description = ""


        lstTipoCargo.Visible = ((cboConsulta.ListIndex = 3) Or (cboConsulta.ListIndex = 4) Or (cboConsulta.ListIndex = 5))
        lbTipoCargo.Visible = lstTipoCargo.Visible

        msknrNivelCargo.Visible = ((cboConsulta.ListIndex = 2) Or (cboConsulta.ListIndex = 5))
        msknrNivelCargo.Enabled = ((cboConsulta.ListIndex = 2) Or (cboConsulta.ListIndex = 5))
        'Forçando o msknrNivelCargo() colocar código 0 na máscara padrão, pois ao mexer no cboConsulta() pode ter ocorrido a modificação
        'durante a execução do programa, tendo que resetar.
        msknrNivelCargo.Text = "0"

        msknrNivelCargo.Description = ""

        txtcdLotacao.Visible = ((cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 4))
        txtcdLotacao.Enabled = ((cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 4))
        'Forçando o txtcdLotacao() colocar código 0 na máscara padrão, pois ao mexer no cboConsulta() pode ter ocorrido a modificação
        'durante a execução do programa, tendo que resetar.
        txtcdLotacao.Text = "0"

        txtcdLotacao.Description = ""

        Dim lintPos As Short
        If mskCdCargo.Visible Then
            ' Vertical shift in twips for the level and lotação fields and the grid. Cargo field
            ' alone (mode 0) gives -360, pulling the grid up one row; cargo with level or lotação
            ' (modes 1, 2) gives 0; type list with level or lotação (modes 4, 5) gives 360; type
            ' list alone (mode 3) gives 0.
            lintPos = If(msknrNivelCargo.Visible Or txtcdLotacao.Visible, 0, -360)
        Else
            lintPos = If(msknrNivelCargo.Visible Or txtcdLotacao.Visible, 360, 0)
        End If

        'Posicionando a grade.
        If supAmbienteDesktop() Then
            CObj(msknrNivelCargo).Top = 1860 + lintPos
            CObj(txtcdLotacao).Top = 1860 + lintPos

            ' Top and Height change in opposite directions, so the grid bottom always stays at
            ' 2220 + 4560 = 6780; mode 0, for example, gives Top 1860 and Height 4920.
            CObj(trgGrade).Top = 2220 + lintPos
            CObj(trgGrade).Height = 4560 - lintPos
        End If

        'Redimensionando a grid.
        glfGrid.ColunaPorNome("dsTipoCargo").Visivel = lbTipoCargo.Visible
        glfGrid.ColunaPorNome("nrNivel").Visivel = msknrNivelCargo.Visible
        glfGrid.ColunaPorNome("dsNivel").Visivel = msknrNivelCargo.Visible
        glfGrid.ColunaPorNome("cdLotacao").Visivel = txtcdLotacao.Visible
        glfGrid.ColunaPorNome("dsLotacao").Visivel = txtcdLotacao.Visible
        ' Modes 0 and 3 only widen dsCargo. Modes 2 and 5 take the level branch, 1 and 4 the
        ' lotação branch; dsTipoCargo also gets a width in modes 1 and 2, where it is hidden.
        If cboConsulta.ListIndex = 0 Then
            'Cargo.
            glfGrid.ColunaPorNome("dsCargo").Tamanho = 90
        ElseIf cboConsulta.ListIndex = 3 Then
            'Cargo/Tipo de Cargo.
            glfGrid.ColunaPorNome("dsCargo").Tamanho = 65
        Else
            If glfGrid.ColunaPorNome("nrNivel").Visivel Then
                'Cargo/Nível.
                glfGrid.ColunaPorNome("dsCargo").Tamanho = 34
                glfGrid.ColunaPorNome("dsTipoCargo").Tamanho = 20
                glfGrid.ColunaPorNome("nrNivel").Tamanho = 6
                glfGrid.ColunaPorNome("dsNivel").Tamanho = 34
            ElseIf glfGrid.ColunaPorNome("cdLotacao").Visivel Then
                glfGrid.ColunaPorNome("dsCargo").Tamanho = 30
                glfGrid.ColunaPorNome("dsTipoCargo").Tamanho = 19
                glfGrid.ColunaPorNome("cdLotacao").Tamanho = 15
                glfGrid.ColunaPorNome("dsLotacao").Tamanho = 30
            End If
        End If

        'Ajustando grid e seus botões.
        glfGrid.Dados.DeleteAll()
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    Private Sub CarregaGrade(ByVal parID_Cargo As Short, ByVal parID_Lotacao As Short, ByVal parID_Nivel As Short)
        'Carrega a grade.
        Dim snpCargo As DAORecordset
        Dim sqlConsulta As String = ""


        Try
            'Inicializa a grade para retirar qualquer linha vazia.
            Call trgGrade.Clear()
            glfGrid.Dados.DeleteAll()

            Dim strTipoCargo As String = ""         'Tipo do cargo

            If (cboConsulta.ListIndex = 3) Or (cboConsulta.ListIndex = 4) Or (cboConsulta.ListIndex = 5) Then
                'Selecionado o tipo de cargo. Realizando a verificação de qual ou quais foram os tipos selecionados.

                'Realizando teste para ver se existem seleções feitas.
                Dim lfblnSelecao As Boolean
                lfblnSelecao = False
                Dim i As Short
                For i = 0 To lstTipoCargo.ListCount - 1
                    If lstTipoCargo.Selected(i) Then
                        lfblnSelecao = True
                        Exit For
                    End If
                Next i

                strTipoCargo = ""
                If lfblnSelecao Then
                    For i = 0 To lstTipoCargo.ListCount - 1
                        'Realizando a montagem da string de tipoCargo().
                        If lstTipoCargo.Selected(i) Then
                            If strTipoCargo <> "" Then strTipoCargo = strTipoCargo & ", "
                            ' The type code is whatever follows the first "-# " in the item text
                            ' written by CarregaTipoCargo; for "Efetivo" plus spaces plus " -# 3"
                            ' this gives 3, and several selections are joined as "3, 7" for the
                            ' SQL builder. CShort fails on a non-numeric tail, which ends in the
                            ' Catch below.
                            strTipoCargo = strTipoCargo & CStr(CShort(Mid(lstTipoCargo.List(i), (InStr(lstTipoCargo.List(i), "-# ") + 3))))
                        End If
                    Next i
                End If
            End If

            If (cboConsulta.ListIndex = 0) Or (cboConsulta.ListIndex = 3) Then
                ' The month field holds mm/yyyy; prefixing "01/" passes the first day of that
                ' month as dd/mm/yyyy text. Modes 0 and 3 share one builder, 1 and 4 another, 2
                ' and 5 the third; an index outside 0-5 leaves sqlConsulta empty.
                sqlConsulta = QuadroVagas.RetornaSQLQuadroVagasConsultaCargo(parID_Cargo, strTipoCargo, "01/" & Format6(mskMesRef.Text, "00/0000"))
            ElseIf (cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 4) Then
                sqlConsulta = QuadroVagas.RetornaSQLQuadroVagasConsultaCargoLotacao(parID_Cargo, parID_Lotacao, strTipoCargo, "01/" & Format6(mskMesRef.Text, "00/0000"))
            ElseIf (cboConsulta.ListIndex = 2) Or (cboConsulta.ListIndex = 5) Then
                sqlConsulta = QuadroVagas.RetornaSQLQuadroVagasConsultaCargoNivel(parID_Cargo, parID_Nivel, strTipoCargo, "01/" & Format6(mskMesRef.Text, "00/0000"))
            End If

            'Carregando a grade de cargos.
            If Not supCreateRecordset( _
                 sqlConsulta, _
                   0, glbDatabase, glbDatabaseEmpresaODBC, _
                   TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpCargo) Then Exit Sub

            Try
                'Teste para ver se há informações para o mês especificado.
                If snpCargo.EOF Then
                    supSMsgBox("Distribuição de vagas não cadastrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                'Começando a carregar a grade.
                Do While Not snpCargo.EOF
                    glfGrid.Dados.Insert()
                    glfGrid.Dados.Fields("cdCargo").AsString = snpCargo("cdCargo").Value
                    glfGrid.Dados.Fields("dsCargo").AsString = Trim(snpCargo("dsCargo").Value)
                    glfGrid.Dados.Fields("qtOrcada").AsString = snpCargo("QT_VAGAS").Value
                    ' Positions moved by contract count as occupied: 6 occupied plus 2 moved shows
                    ' 8. The same QtMovtoFuncao value is shown again in qtMovContrato.
                    glfGrid.Dados.Fields("qtOcupada").AsString = Val(snpCargo("qtVagasOcupadas").Value) + Val(snpCargo("QtMovtoFuncao").Value)
                    glfGrid.Dados.Fields("qtVacancia").AsString = _
                       If(Val(snpCargo("qtVacancia").Value) = 0, "0", snpCargo("qtVacancia").Value)

                    If (cboConsulta.ListIndex = 3) Or _
                            (cboConsulta.ListIndex = 4) Or _
                            (cboConsulta.ListIndex = 5) Then
                        glfGrid.Dados.Fields("dsTipoCargo").AsString = snpCargo("dsTipoCargo").Value

                    End If
                    If (cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 4) Then  'Cargo/Lotação ou Tipo de Cargo/Lotação
                        'CDLOTACAO
                        glfGrid.Dados.Fields("cdLotacao").AsString = snpCargo("cdLotacao").Value
                        glfGrid.Dados.Fields("dsLotacao").AsString = snpCargo("nmLotacao").Value
                    End If
                    If (cboConsulta.ListIndex = 2) Or (cboConsulta.ListIndex = 5) Then
                        'NRNIVEL
                        glfGrid.Dados.Fields("nrNivel").AsString = snpCargo("nrNivelCargo").Value
                        glfGrid.Dados.Fields("dsNivel").AsString = snpCargo("dsNivelCargo").Value
                    End If

                    'qtMovContrato
                    glfGrid.Dados.Fields("qtMovContrato").AsString = Val(snpCargo("QtMovtoFuncao").Value)
                    'qtSaldo
                    glfGrid.Dados.Fields("qtSaldo").AsString = Val(snpCargo("QT_VAGAS").Value) - Val(glfGrid.Dados.Fields("qtOcupada").AsString)


                    'Percorrendo pelo próximo cargo.
                    snpCargo.MoveNext()
                Loop
            Finally
                'Fechando o cargo.
                snpCargo.Close()
            End Try

            'Atualizando grid.
            glfGrid.Atualiza()

        Catch ex As Exception
            ' Errors while loading show the translated message in a box instead of going through
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)
        End Try
    End Sub


    Public Sub lstTipoCargo_Leave()
        'Ocorre quando o lstTipoCargo() perde o foco.
        Try
            ' Mode 3 loads at once, all cargos of the selected types. Modes 4 and 5 clear the ids
            ' and re-enable the lotação or level field, whose Leave then loads the grid.
            If cboConsulta.ListIndex = 3 Then
                'Todos, de modo geral.
                QuadroVagas.ID_Cargo = 0
                'Tipo de cargo informado.
                CarregaGrade(QuadroVagas.ID_Cargo, 0, 0)
            Else
                'Todos, de modo específico.
                QuadroVagas.ID_Cargo = 0
                QuadroVagas.ID_Lotacao = 0
                QuadroVagas.ID_Nivel = 0
                txtcdLotacao.Enabled = (cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 4)
                msknrNivelCargo.Enabled = (cboConsulta.ListIndex = 2) Or (cboConsulta.ListIndex = 5)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdCargo_ButtonClick()
        'Ocorre quando o botão de consulta do mskCdCargo() é clicado.
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            'O campo de código do cargo é fixo, se não possuir código não funcionando, deve ser pois possível que exista um código 0 para cargo.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Tabela Cargo
            glbTituloConsulta = "Cargo"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo] @[dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 50"
            glbRetorno = "cdCargo"
            glbSQL = "SELECT cdCargo, dscargo"
            glbSQL = glbSQL & "  FROM Cargo"
            glbSQL = glbSQL & " ORDER BY dsCargo"

            'Ajustando a tabela de consulta.
            supConsultaTabela()

            ' An empty selection means the lookup closed without a pick; the field is restored and
            ' the pointer reset before leaving.
            If glbItemSelect <> "" Then
                mskCdCargo.Text = glbItemSelect
            Else
                'Saindo do campo Cargo.
                supVoltaCampo(mskCdCargo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Testando se foi informado um código ou não.
            If mskCdCargo.Text = "" Then
                supVoltaCampo(mskCdCargo)
            Else
                'Lendo o cargo.
                mskCdCargo.Description = LeituraCargo(mskCdCargo.Text)
                'Saindo do cargo.
                supVoltaCampo(mskCdCargo)
                ' Tab moves focus off the field so its Leave handler validates the picked code and
                ' loads the grid.
                Call SendKeys("{Tab}")
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdCargo_Leave()
        'O mskCdCargo() perde o foco, significa que o CdCargo() será escolhido e é obrigatório, carregando assim o grid conforme o cargo selecionado.
        Try
            If Not supValidaCampo(mskCdCargo) Then Exit Sub
            'Desativando o mskCdCargo() para que o mês de referência possa ser mudado pela barra de botões do sistema.
            mskCdCargo.Enabled = False
            'Colocando todos como descrição pois o cargo é igual a 0.
            mskCdCargo.Description = "Todos "

            'Testando se foi informado um código de cargo específico ou não.
            'Primeiro, é possível selecionar um cargo 0 sem ter informado o que seja a restrição de cargo de controle da empresa, normalmente responsáveis sem enti- 'dade.
            If ((Trim(mskCdCargo.Text) = "") Or (Trim(mskCdCargo.Text) = "0")) And (cboConsulta.ListIndex = 0) Then
                'Setando o cargo, lotação e o nível a zero.
                QuadroVagas.ID_Cargo = 0
                'Realiza a carga da grade de cargo com cargo, lotação e nível com código 0, exibindo todos possíveis.
                CarregaGrade(QuadroVagas.ID_Cargo, 0, 0)
                Exit Sub
            End If
            'Segundo, é possível selecionar um código de cargo 0, que indica todos.
            If (Trim(mskCdCargo.Text) = "0") And ((cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 2)) Then
                'Setando o cargo, lotação e o nível a zero.
                QuadroVagas.ID_Cargo = 0
                Exit Sub
            End If

            'Lendo o cargo.
            If Not supCreateRecordset("" & _
                                  "SELECT C.ID, C.cdCargo, C.dsCargo, C.tpCargo, T.dsTipocargo " & _
                                    "  FROM Cargo C" & _
                                   " INNER JOIN TipoCargo T ON T.cdTipoCargo = C.tpCargo " & _
                                   " WHERE cdCargo = " & Val(mskCdCargo.Text), _
                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                           TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpCargo) Then Exit Sub

            If snpCargo.EOF Then
                supSMsgBox("Cargo não cadastrado.", MsgBoxStyle.Exclamation)
                ' The field was disabled above; without re-enabling it the user could not correct
                ' the code.
                mskCdCargo.Enabled = True 'chamado 68172
                supVoltaCampo(mskCdCargo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If
            'Setando o cargo.
            QuadroVagas.ID_Cargo = snpCargo("id").Value
            'Atribuiindo a nova descrição oriunda do sql.
            mskCdCargo.Description = snpCargo("dsCargo").Value & "  -  " & snpCargo("dsTipoCargo").Value

            'Caso esteja selecionado apenas cargo, chama a carga da grade.
            If (cboConsulta.ListIndex = 0) Then

                'Realiza a carga da grade de cargo com cargo informado, lotação e nível com código 0, exibindo todos possíveis.
                'ITENS SENDO ENVIADOS, POIS O CARGO É QUE FOI INFORMADO.
                CarregaGrade(QuadroVagas.ID_Cargo, 0, 0)
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub mskMesRef_ButtonClick()
        'Ocorre quando o botão do mskMesRef() é clicado.
        Try
            If mskMesRef.Text <> "" Then
                If Not supValidaData(mskMesRef) Then
                    supVoltaCampo(mskMesRef)
                    Exit Sub
                End If
            End If

            glbdtCalendario = mskMesRef.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Me.Form).Top + CObj(mskMesRef).Top + 3200
                glbLeftCalendario = CObj(Me.Form).Left + CObj(mskMesRef).Left
                CType(GPForms.frmCalendario, frmBase).Show(1)
            End If

            ' If the calendar returned no valid date, the typed month is kept and focus goes back
            ' to the field.
            If IsDate6(glbdtCalendario) Then
                mskMesRef.Text = Format6(glbdtCalendario, "mm/yyyy")
            Else
                supVoltaCampo(mskMesRef)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskMesRef_Leave()
        'O mskMesRef() perdeu o foco.
        Try
            'Desabilitando o mskMesRef() para que ele não possa ser mudado pela barra de botões do sistema.
            mskMesRef.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrNivelCargo_ButtonClick()
        'Ocorre quando o botão de consulta do msknrNivelCargo() é clicado.
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            'O campo de código de nível é variável no tempo, sendo assim deve-se filtrar na tabela CargoSalarioFaixa(se mskCdCargo() não for 0) E selecionar apenas distincts do nível e cargo informado.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Tabela Cargo
            glbTituloConsulta = "Cargo Salário Faixa"
            glbNomeTabela = "CargoSalarioFaixa"
            glbCampo = "[cdcargo] @[nrnivelcargo] @[dsnivelcargo]"
            glbNomeColunas = "[Código] [Nível] [Descrição]"
            glbTamanhoColunas = "10 10 40"
            glbRetorno = "NRNIVELCARGO"

            glbSQL = _
            "  SELECT DISTINCT CSF.cdCargo, CSF.NRNIVELCARGO, CSF.DSNIVELCARGO" & _
             " FROM QUADRO_VAGAS_NIVEL_RATEIO QVNR" & _
             " INNER JOIN QUADRO_VAGAS_NIVEL QVN ON (QVN.ID = QVNR.IDF_QUADRO_VAGAS_NIVEL)" & _
             " INNER JOIN QUADRO_VAGAS QV ON (QV.ID = QVN.IDF_QUADRO_VAGAS)" & _
             " INNER JOIN CARGO CG ON (CG.ID = QV.IDF_CARGO)" & _
             " INNER JOIN CARGOSALARIOFAIXA CSF ON (CSF.cdCargo = cg.CdCargo)"

            ' The same first-of-month date is reformatted as mm/dd/yyyy inside # delimiters; only
            ' budget rows dated on or before that month are offered.
            glbSQL = glbSQL & " WHERE QV.DT_HISTORICO <= #" & Format6("01/" & Format6(Me.mskMesRef.Text, "00/0000"), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "   AND CSF.NRNIVELCARGO > 0"
            ' AjustaCampos and InicializaForm reset mskCdCargo to "0"; a cargo above 0 narrows the
            ' level list to that cargo, otherwise every level numbered above 0 is offered.
            If CDbl(Trim(mskCdCargo.Text)) > 0 Then
                glbSQL = glbSQL & "     AND CG.cdCargo = " & Val(mskCdCargo.Text)
            End If

            'Ajustando a tabela de consulta.
            supConsultaTabela()

            If glbItemSelect <> "" Then
                msknrNivelCargo.Text = glbItemSelect
            Else
                'Saindo do campo Cargo.
                supVoltaCampo(msknrNivelCargo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Testando se foi informado um código ou não.
            If msknrNivelCargo.Text = "" Then
                supVoltaCampo(msknrNivelCargo)
            Else
                'Lendo o cargo.
                msknrNivelCargo.Description = LeituraNivel(msknrNivelCargo.Text, glbcdOrganogramaPrincipal)
                'Saindo do cargo.
                supVoltaCampo(msknrNivelCargo)
                Call SendKeys("{Tab}")
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Function LeituraNivel(ByVal PNivel As Integer, ByVal POrganograma As Integer) As String
        Dim Nivel As DAORecordset

        ' Returns "" when the recordset cannot be opened or no level matches.
        If Not supCreateRecordset(String.Format("SELECT dsNivel FROM Nivel WHERE CdOrganograma = {0} AND cdNivel = {1}", POrganograma, PNivel),
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.snpOpenForwardOnly, glbPlataforma, Nivel) Then Return ""

        Try
            If Not Nivel.EOF Then Return Nivel("dsNivel").Value
        Finally
            Nivel.Close()
        End Try

        Return ""
    End Function

    Public Sub msknrNivelCargo_Leave()
        'O msknrNivelCargo() perde o foco, significa que o nrNivelCargo() será escolhido, carregando assim o grid conforme o cargo e nível selecionados.
        Dim snpNivel As DAORecordset
        Try
            If Not supValidaCampo(msknrNivelCargo) Then Exit Sub
            'Desativando o msknrNivelCargo() para que o mês de referência possa ser mudado pela barra de botões do sistema.
            msknrNivelCargo.Enabled = False

            'Testando se foi informado um código de nível específico ou não.
            If (Trim(msknrNivelCargo.Text) = "") Or (Trim(msknrNivelCargo.Text) = "0") Then
                If cboConsulta.ListIndex = 2 Then
                    mskCdCargo.Enabled = False
                End If
                'Colocando todos como descrição pois o nível é igual a 0.
                msknrNivelCargo.Description = "Todos "

                'Realiza a carga da grade de cargo com cargo 0, lotação 0 e nível informado, exibindo de todos os cargos possíveis
                'com o nível informado.
                CarregaGrade(QuadroVagas.ID_Cargo, 0, Val(msknrNivelCargo.Text))
                Exit Sub
            End If
            'Selecionando o nível.
            If Not supCreateRecordset("" & _
                  "SELECT cdCargo, NRNIVELCARGO, DSNIVELCARGO FROM CARGOSALARIOFAIXA WHERE cdcargo = " & Val(msknrNivelCargo.Text), _
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                     TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpNivel) Then Exit Sub

            Try
                If snpNivel.EOF Then
                    supSMsgBox("Nível não cadastrado.", MsgBoxStyle.Exclamation)
                    msknrNivelCargo.Enabled = True 'chamado 68172
                    supVoltaCampo(msknrNivelCargo)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    Exit Sub
                End If
                msknrNivelCargo.Description = snpNivel("dsNivelCargo").Value
            Finally
                snpNivel.Close()
            End Try

            'Desabilitando o mskCdCargo().
            mskCdCargo.Enabled = False

            'Realiza a carga da grade de cargo com cargo informado(cBo7 = cargo), lotação 0 e nível informado, exibindo todos os cargos possíveis
            'com o nível informado.
            CarregaGrade(QuadroVagas.ID_Cargo, 0, msknrNivelCargo.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Consulta()
        'Ocorre quando o botão de consulta é clicado.
        Try
            ' Mode 0 repeats the cargo Leave logic, which loads the grid; other modes only clear
            ' ID_Cargo when the cargo is "0" and load nothing.
            If cboConsulta.ListIndex = 0 Then
                'Filtra a consulta pelo botão consultar quando o cargo deve obrigatoriamente ser passado.
                mskCdCargo_Leave()
            Else
                If (Trim(mskCdCargo.Text) = "0") And ((cboConsulta.ListIndex = 1) Or (cboConsulta.ListIndex = 2)) Then
                    QuadroVagas.ID_Cargo = 0
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        'Ocorre quando o botão de limpa é clicado.
        Try
            'Inicializando o form.
            InicializaForm()

            'Inicializando o campo de mês de referência.
            Call supVoltaCampo(mskMesRef)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''MANIPULAÇÃO DA GRADE
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        'Chamado quando um botão é clicado em qualquer coluna da grade.
        Try

            'Inicializando a coluna a ser alterado.
            glfGrid.Dados.Index = trgGrade.RowIndex

            Select Case ColumnName

                Case "COMPET"

                    glfGrid.Dados.Fields("DT_HISTORICO").AsDate = CDate6("01/" & Format6(Replace(glfGrid.Dados.Fields("COMPET").AsString, "/", ""), "00/0000"))

                    glbdtCalendario = Format6(glfGrid.Dados.Fields("DT_HISTORICO").AsString, "dd/mm/yyyy")


                    If glbdtCalendario = "" Then
                        'Preenchendo com a Data de Referência do módulo comum pois o sistema espera que ela esteja preenchida.
                        glbdtCalendario = glbDtRef
                    End If
                    If supAmbienteDesktop() Then
                        glbTopCalendario = CObj(Me.Form).Top + CObj(trgGrade).CellRectTop - 520
                        glbLeftCalendario = CObj(Me.Form).Left + CObj(trgGrade).CellRectLeft - 1950
                        CType(GPForms.frmCalendario, frmBase).Show(1)
                    End If

                    If IsDate6(glbdtCalendario) Then
                        Call glfGrid.PreencheCelulaAtiva(Format6(glbdtCalendario, "mm/yyyy"))
                        Call trgGrade.Refresh(trgGrade.RowIndex)
                        ' DT_HISTORICO keeps the first day of the chosen month, while COMPET keeps
                        ' the month as mmyyyy without the slash.
                        glfGrid.Dados.Fields("DT_HISTORICO").AsDate = CDate6("01/" & Format6(glbdtCalendario, "mm/yyyy"))
                        glfGrid.Dados.Fields("COMPET").AsString = Format6(glbdtCalendario, "mmyyyy")
                    End If

                    SendKeys("{TAB}", True)

                Case "ANODOCTOLEGAL"

                Case Else

            End Select

            'Atualizando linha na grid.
            glfGrid.AtualizaLinha(trgGrade.RowIndex)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        'Chamado quando uma célula é alterada e validada na grid.
        Try
            'Posicionando na coluna.
            glfGrid.Dados.Index = trgGrade.RowIndex

            Select Case ColumnName
                Case "COMPET"
                    Dim lintCompet As Double
                    ' The mm/yyyy text is reduced to six digits and read as the number yyyymm, so
                    ' any month before 01/1950 falls below 195001 and the edit is cancelled.
                    lintCompet = CDbl(Format6(Format6(Replace(Value, "/", ""), "000000"), "YYYYMM"))
                    If lintCompet < 195001 Then
                        supSMsgBox("Competência não pode ser menor que 01/1950 (" & Value & ").", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfGrid.Dados.Fields("DT_HISTORICO").AsDate = CDate6("01/" & Format6(Replace(Value, "/", ""), "00/0000"))

                Case "ANODOCTOLEGAL"

                Case Else

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgGrade_RowDelete(ByVal Row As Integer)
        'Ocorre quando uma linha é excluída da grid, significando que precisa ser executada a (re)montagem da grid.
        Try
            'Testando se foi confirmada a exclusão.
            If supConfirmaExclusao() Then
                glfGrid.Dados.Index = trgGrade.RowIndex
                ' Only rows with an id above 0 are queued; the list grows as "12;15;" with a
                ' trailing ";".
                If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                    'Colocando na string de ids a ser excluido um ";".
                    glfIDExcluidos = glfIDExcluidos & glfGrid.Dados.Fields("ID").AsString & ";"
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtcdLotacao_ButtonClick()
        'Ocorre quando o botão de consulta do txtcdLotacao() é clicado.
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            'O campo de código de nível é variável no tempo, sendo assim deve-se filtrar na tabela QuadroVagasxLotacao(se mskCdCargo() não for 0) E selecionar apenas distincts do nível e cargo informado.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Tabela Lotação
            glbTituloConsulta = "Quadro de Vagas por Lotação"
            glbNomeTabela = "LOTACAO"
            glbCampo = "[cdLotacao] @[nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "30 20"
            glbRetorno = "cdlotacao"

            'Mais de um lotação possui o mesmo nível, por isso DISTINCT.
            'Quando é informado como filtro, pode-se colocar lotação 0 e trazer todos.
            glbSQL = "Select DISTINCT LT.cdLotacao, LT.nmLotacao from QUADRO_VAGAS_LOTACAO_RATEIO QVLR"
            glbSQL = glbSQL & " inner join QUADRO_VAGAS_LOTACAO QVL ON (QVL.ID = QVLR.IDF_QUADRO_VAGAS_LOTACAO)"
            glbSQL = glbSQL & " inner join QUADRO_VAGAS QV ON (QV.ID = QVL.IDF_QUADRO_VAGAS)"
            glbSQL = glbSQL & " inner join LOTACAO LT ON (LT.ID = QVLR.IDF_LOTACAO)"

            ' The CARGO join is only needed for the cargo filter further down, so both are added
            ' under the same test.
            If CDbl(Trim(mskCdCargo.Text)) > 0 Then
                glbSQL = glbSQL & "inner join CARGO CG ON (CG.ID = QV.IDF_CARGO)"
            End If

            glbSQL = glbSQL & " WHERE  LT.cdOrganograma = " & glbcdOrganogramaPrincipal

            If CDbl(Trim(mskCdCargo.Text)) > 0 Then
                glbSQL = glbSQL & " And CG.cdCargo = " & Val(mskCdCargo.Text)
            End If

            'Ajustando a tabela de consulta.
            supConsultaTabela()

            If glbItemSelect <> "" Then
                txtcdLotacao.Text = glbItemSelect
            Else
                'Saindo do campo Lotação.
                supVoltaCampo(txtcdLotacao)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Testando se foi informado um código ou não.
            If txtcdLotacao.Text = "" Then
                supVoltaCampo(txtcdLotacao)
            Else
                'Lendo a Lotação
                txtcdLotacao.Description = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)
                'Saindo da lotação.
                supVoltaCampo(txtcdLotacao)
                Call SendKeys("{Tab}")
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtcdLotacao_Leave()
        'Ocorre quando o campo Lotação é perdido o foco.
        Dim snpLotacao As DAORecordset
        Try
            If Not supValidaCampo(txtcdLotacao) Then Exit Sub
            'Desativando o txtcdLotacao() para que o mês de referência possa ser mudado pela barra de botões do sistema.
            txtcdLotacao.Enabled = False

            'Testando se foi informado um código de lotação específico ou não.
            If Trim(txtcdLotacao.Text) = "0" Then
                If cboConsulta.ListIndex = 1 Then
                    mskCdCargo.Enabled = False
                End If
                'Colocando todos como descrição pois a lotação é igual a 0.
                txtcdLotacao.Description = "Todos "
                'Setando em código de lotação 0.
                QuadroVagas.ID_Lotacao = 0

                'Realiza a carga da grade de cargo com cargo informado, lotação 0 e nível 0, exibindo todos os cargos possíveis.
                CarregaGrade(QuadroVagas.ID_Cargo, QuadroVagas.ID_Lotacao, 0)
                Exit Sub
            End If

            'Selecionando a lotação.
            If Not supCreateRecordset(String.Format("SELECT 
                    id
                    ,nmlotacao 
                FROM Lotacao 
                WHERE CdOrganograma = {0} 
                    AND cdLotacao = '{1}'", glbcdOrganogramaPrincipal, Replace(txtcdLotacao.Text, "'", "''")),
                     0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoRecordset.snpOpenForwardOnly, glbPlataforma, snpLotacao) Then Exit Sub

            Try
                If snpLotacao.EOF Then
                    supSMsgBox("Lotação não cadastrado.", MsgBoxStyle.Exclamation)
                    txtcdLotacao.Enabled = True 'chamado 68172
                    supVoltaCampo(txtcdLotacao)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                'Setando o código da lotação.
                QuadroVagas.ID_Lotacao = snpLotacao("id").Value
                txtcdLotacao.Description = snpLotacao("nmLotacao").Value
            Finally
                snpLotacao.Close()
            End Try

            'Desabilitando o mskCdCargo().
            mskCdCargo.Enabled = False

            'Realiza a carga da grade de cargo com cargo informado(cBo7 = cargo), lotação informada e nível 0, exibindo todos os cargos possíveis
            'com a lotação informada.
            CarregaGrade(QuadroVagas.ID_Cargo, QuadroVagas.ID_Lotacao, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    Public WithEvents cboConsulta As SUControls.ISUComboBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskMesRef As SUControls.ISUMask
    Public WithEvents mskCdCargo As SUControls.ISUMask
    Public WithEvents lstTipoCargo As SUControls.ISUListBox
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents lbTipoCargo As SUControls.ISULabel
    Public WithEvents msknrNivelCargo As SUControls.ISUMask
    Public WithEvents txtcdLotacao As SUControls.ISUMask
End Class
