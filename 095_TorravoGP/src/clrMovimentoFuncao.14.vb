' Drives a form that edits per-contract movement records from the MovimentoFuncao table, shown in
' the grids trgMovimentoFuncao and trgMovimentoSeleciona. Form_Load sets up the grids and reads
' company settings. It also sets locPrimeiraVez to -1, so the first Form_Paint clears the form
' once. Form_Unload closes recordsets that other methods leave open, including snpInstalacaoGeral
' from ValidarAberturaForm. The editable grid is backed by the LocMovimento array; IncluiNovaLinha
' and excluilinha keep its upper bound equal to the grid's row count, so grid rows map to indices
' 1 to Rows. The lookup button and LeFuncionario pass parameters and results through shared glb
' variables. The printing helpers build report lines from locTabNiveis and the current
' snpControleQuebra row.
Imports GP.DAO.DAOFactory
Imports SULibrary
Imports VBLibrary
Imports GP.DAO
Imports SUControls

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador


    ''' <summary>
    ''' Toolbar clear action; it delegates to Limpa_form and sends any exception to the shared
    ''' handler supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the temporary table named by locNomeTabela. For each matricula and contract pair it
    ''' holds only the MovimentoFuncao row with the latest start date. Returns True only when the
    ''' copy runs to the end; an empty source table, a failed query or insert, or a runtime error
    ''' leaves the result False.
    ''' </summary>
    Private Function CriaTabelaTemp() As Boolean
        'Criar uma tabela temporária para efetuar as pesquisas dos registros
        Dim lngSQLResultado As Integer

        Dim snpTemp As DAORecordset
        Dim locCdMatricula As Integer
        Dim locSqContrato As Short

        ' Any runtime error jumps to TRATAERRO, which just leaves the function, so the caller sees
        ' the False set below.
        On Error GoTo TRATAERRO

        CriaTabelaTemp = False
        'Cria tabela temporária
        lngSQLResultado = supCreateRecordset("CREATE TABLE " & locNomeTabela & " (" & _
                                             "cdMatricula INT NOT NULL," & _
                                             "sqContrato SMALLINT NOT NULL," & _
                                             "DtInicio DATETIME NOT NULL," & _
                                             "DtFim DATETIME NULL," & _
                                             "CdLocal SMALLINT NULL," & _
                                             "CdFuncao SMALLINT NULL," & _
                                             "cdEstruturaSalarial SMALLINT NULL," & _
                                             "cdGrupoFaixaSalarial SMALLINT NULL," & _
                                             "nrSequenciaFaixa SMALLINT NULL)", _
                                            0, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.dbOpenDynaset, _
                                            glbPlataforma)

        ' Sorting by matricula, contract and then dtInicio descending puts the most recent
        ' movement first in each group. The loop below relies on this to keep only that row.
        lngSQLResultado = supCreateRecordset("SELECT * FROM MovimentoFuncao ORDER BY cdMatricula, sqContrato, dtInicio DESC", _
                                             0, glbDataBaseEmpresa, _
                                             glbDatabaseEmpresaODBC, _
                                             TipoRecordset.dbOpenSnapshot, _
                                             glbPlataforma, snpTemp)
        ' Not on an Integer is bitwise, so this exits for any result other than -1 (True),
        ' including 0.
        If Not lngSQLResultado Then
            Exit Function
        End If

        If snpTemp.EOF Then
            'não possui nenhum contrato ativo
            snpTemp.Close()
            Exit Function
        End If

        ' Zero marks that no group is open yet, so a first row with a nonzero matricula always
        ' opens a group; locSqContrato starts at its default of 0.
        locCdMatricula = 0
        While Not snpTemp.EOF
            ' A row is inserted only when it starts a new matricula/contract group; later rows of
            ' the same group are older movements and are skipped. Example: rows (10,1,March),
            ' (10,1,January), (10,2,February) insert only (10,1,March) and (10,2,February).
            If locCdMatricula <> snpTemp("cdMatricula").Value Or locSqContrato <> snpTemp("Sqcontrato").Value Then
                locCdMatricula = snpTemp("cdMatricula").Value
                locSqContrato = snpTemp("Sqcontrato").Value

                ' Values are concatenated straight into the SQL text. Dates are written as
                ' #mm/dd/yyyy# literals, so the target database must accept that date syntax.
                lngSQLResultado = supCreateRecordset("INSERT INTO " & locNomeTabela & " (cdMatricula,sqContrato,DtInicio," & _
                                                     "DtFim,CdLocal,CdFuncao,cdEstruturaSalarial," & _
                                                     "cdGrupoFaixaSalarial,nrSequenciaFaixa)" & _
                                                     " VALUES(" & snpTemp("cdMatricula").Value & "," & _
                                                     snpTemp("Sqcontrato").Value & ",#" & _
                                                     VB6Methods.Format6(snpTemp("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#," & _
                                                     "#" & VB6Methods.Format6(snpTemp("dtFim").Value, "mm/dd/yyyy", 0, 0) & "#," & _
                                                     snpTemp("cdlocal").Value & "," & _
                                                     snpTemp("cdFuncao").Value & "," & _
                                                     snpTemp("cdEstruturaSalarial").Value & "," & _
                                                     snpTemp("cdGrupoFaixaSalarial").Value & "," & _
                                                     snpTemp("nrSequenciaFaixa").Value & ")", _
                                                     0, [glbDataBaseEmpresa], _
                                                     [glbDatabaseEmpresaODBC], _
                                                     TipoRecordset.dbOpenDynaset, _
                                                     [glbPlataforma])

                ' A failed insert stops the copy part way through, and the function returns False.
                If Not lngSQLResultado Then
                    Exit Function
                End If
            End If
            snpTemp.MoveNext()
        End While
        snpTemp.Close()

        CriaTabelaTemp = True


        Exit Function

TRATAERRO:

    End Function

    ''' <summary>
    ''' Removes the row selected in trgMovimentoFuncao from LocMovimento; nothing happens when
    ''' RowIndex is 0.
    ''' </summary>
    Private Sub excluilinha()
        If trgMovimentoFuncao.RowIndex > 0 Then
            ' Shifts each later element down one slot over the selected one. Example: with Rows 3
            ' and RowIndex 2, element 3 moves to 2, and the ReDim then drops index 3.
            For locContador = trgMovimentoFuncao.RowIndex + 1 To trgMovimentoFuncao.Rows
                LocMovimento(locContador - 1) = LocMovimento(locContador)
            Next
            ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) - 1)

            ' When the last remaining row is removed, a fresh blank row is added so the grid is
            ' not left empty; IncluiNovaLinha sets Rows itself.
            If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
                IncluiNovaLinha()
            Else
                ' Otherwise Rows is matched to the new upper bound and the grid is redrawn.
                trgMovimentoFuncao.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
                trgMovimentoFuncao.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the generic lookup, which lists employees that have at least one MovimentoFuncao row,
    ''' and loads the chosen employee.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            ' Desabilita botão Chamar para evitar chamada em duplicidade
            CmdBotaoConsultaEspecifica.Enabled = False

            'Configura o MousePointer com o valor de espera
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Zera a variável de parâmetro do banco de dados
            glbNomeDatabase = ""
            'Zera a string de conexão para que a consulta seja no banco de dados setado no cadastro de empresas
            glbConnect = glbDatabaseEmpresaODBC.Connect
            'Especifica o título da consulta que será mostrado na tela
            glbTituloConsulta = "Matrícula/Contrato"

            'Especifica o nome da tabela onde será feita a consulta
            glbNomeTabela = "MovimentoFuncao"

            'Atribui para variável de campos, o(s) nome(s) do(s) campo(s) da tabela para a consulta.
            'Obs: Os campos deverão ser especificados na forma SQL.
            glbCampo = "@nmFuncionario cdMatricula sqContrato"

            'Atribui para a string os nomes dos campos como serão visualizados na tela
            glbNomeColunas = "[Nome][Matrícula][Contrato]"

            ''Formata tamanho(s) da(s) coluna(s) (em caracteres)
            glbTamanhoColunas = ""

            'Especifica o nome do(s) campo(s) de retorno no programa chamador.
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            ' The EXISTS clause limits the list to employee contracts that already have at least
            ' one movement.
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario from Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and EXISTS(select MovimentoFuncao.cdMatricula from MovimentoFuncao "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = MovimentoFuncao.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = MovimentoFuncao.sqContrato))"

            ' supConsultaTabela reads its title, table, columns, return fields and query from the
            ' glb variables assigned above, so all of them must be set before this call.
            Call supConsultaTabela("", Nothing)

            'Habilita botão Chamar
            CmdBotaoConsultaEspecifica.Enabled = True

            ' An empty glbItemSelect means the lookup closed without a choice, so focus goes back
            ' to the matricula field.
            If glbItemSelect <> "" Then
                ' The two calls follow the order of glbRetorno: matricula, then contract. What is
                ' left in glbItemSelect is used as cdPessoa.
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect

                ' Passes the three keys to the selection helper created in Form_Load.
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                supVoltaCampo(txtCdMatricula)
            End If

            'retirar a carga de hora do sistema
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form once. It creates the employee selection helper, sets up both grids, and
    ''' reads the company, organogram and integration settings that other methods use.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call Form_Initialize()

            lofChamouSeleciona = False
            lofEfetuouLeitura = False

            ' SelecaoFuncionario is bound to the name, matricula and contract controls;
            ' Form_Unload releases it through Finalize.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Call ajustaPropriedadesPadrao(Me.Form)

            'maximiza o form
            Call MaximizaForm(Me.Form)

            'define o mouse ate que esteja pronto o carregamento do form
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call CarregaSituacaoContrato()

            ' -1 marks the first paint. Form_Paint resets it to 0 after clearing the form, so the
            ' clearing happens only once.
            locPrimeiraVez = -1

            'Verifica se a empresa utiliza ato legal padrão
            locUtilizaAtoLegal = Val(BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "inUtilizaAtoLegal", ""))
            ' Column 20 of both grids is hidden according to the company's inUtilizaAtoLegal
            ' setting read just above.
            If Not locUtilizaAtoLegal Then
                trgMovimentoFuncao.ColumnVisible(20) = False
                trgMovimentoSeleciona.ColumnVisible(20) = False
            End If

            ' Every column of the selection grid, from 1 to Columns, gets FetchAttributes turned
            ' on.
            For locContador As Short = 1 To trgMovimentoSeleciona.Columns
                trgMovimentoSeleciona.Column(locContador).FetchAttributes = True
            Next

            ' Puts a help button on the listed trgMovimentoFuncao columns; column 11 gets one but
            ' is hidden just below.
            trgMovimentoFuncao.Column(1).HelpButton = True
            trgMovimentoFuncao.Column(2).HelpButton = True
            trgMovimentoFuncao.Column(3).HelpButton = True
            trgMovimentoFuncao.Column(5).HelpButton = True
            trgMovimentoFuncao.Column(7).HelpButton = True
            trgMovimentoFuncao.Column(8).HelpButton = True
            trgMovimentoFuncao.Column(9).HelpButton = True
            trgMovimentoFuncao.Column(10).HelpButton = True
            trgMovimentoFuncao.Column(11).HelpButton = True
            trgMovimentoFuncao.Column(12).HelpButton = True
            trgMovimentoFuncao.Column(13).HelpButton = True
            trgMovimentoFuncao.Column(14).HelpButton = True
            trgMovimentoFuncao.Column(15).HelpButton = True
            trgMovimentoFuncao.Column(16).HelpButton = True
            trgMovimentoFuncao.Column(17).HelpButton = True
            trgMovimentoFuncao.Column(23).HelpButton = True
            trgMovimentoFuncao.Column(24).HelpButton = True
            trgMovimentoFuncao.Column(25).HelpButton = True

            trgMovimentoFuncao.ColumnVisible(11) = False

            ' The selection grid marks its own, different set of column numbers.
            trgMovimentoSeleciona.Column(3).HelpButton = True
            trgMovimentoSeleciona.Column(4).HelpButton = True
            trgMovimentoSeleciona.Column(5).HelpButton = True
            trgMovimentoSeleciona.Column(7).HelpButton = True
            trgMovimentoSeleciona.Column(9).HelpButton = True
            trgMovimentoSeleciona.Column(10).HelpButton = True
            trgMovimentoSeleciona.Column(11).HelpButton = True
            trgMovimentoSeleciona.Column(12).HelpButton = True
            trgMovimentoSeleciona.Column(13).HelpButton = True
            trgMovimentoSeleciona.Column(14).HelpButton = True
            trgMovimentoSeleciona.Column(15).HelpButton = True
            trgMovimentoSeleciona.Column(16).HelpButton = True
            trgMovimentoSeleciona.Column(17).HelpButton = True
            trgMovimentoSeleciona.Column(18).HelpButton = True
            trgMovimentoSeleciona.Column(19).HelpButton = True
            trgMovimentoSeleciona.Column(26).HelpButton = True
            trgMovimentoSeleciona.Column(27).HelpButton = True
            trgMovimentoSeleciona.Column(28).HelpButton = True

            Call inicializacaoSeleciona()

            'tira a carga do ratinho par digitar 
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            ' The principal organogram code is stored globally before it is used to look up the
            ' lotação mask. LeFuncionario later filters by the same code.
            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            'Procura a Máscara da Lotação
            LocMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)

            'Inicializa A variável de Mensagem
            locMensagem = 0

            glbCdAtivo = 0

            ' The result of PossuiControleAlteracoes is kept in a field; Form_Unload releases the
            ' integration object.
            objEDUSoftIntegracao = New clsEDUAlteracoesCadastrais
            locPossuiIntegracaoEDUSoft = objEDUSoftIntegracao.PossuiControleAlteracoes
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when InstalacaoGeral has a row whose InUsoCargosSalarios is neither blank
    ''' nor N. It also loads the lotação level count from that row. When a failure message is shown,
    ''' the snapshot is closed; on success it stays open until Form_Unload closes it.
    ''' </summary>
    Public Function ValidarAberturaForm() As Boolean
        ValidarAberturaForm = True

        'Verifica se a para o cliente em questão, a Empresa utiliza a estrutura de Cargos e Salários
        funConsultaSQLEx("SELECT * FROM InstalacaoGeral", 512, glbDatabaseEmpresaODBC, snpInstalacaoGeral)
        If Not snpInstalacaoGeral.EOF Then
            'carrega o Número de Níveis possíveis na Lotação
            LocnrNivelQuadroLotacao = snpInstalacaoGeral("nrNivelQuadroLotacao").Value
            ' A blank or N flag means the salary structure is not in use, so the form must not
            ' open.
            If String.IsNullOrWhiteSpace(snpInstalacaoGeral("InUsoCargosSalarios").Value) Or snpInstalacaoGeral("InUsoCargosSalarios").Value = "N" Then
                ValidarAberturaForm = False
            End If
        Else
            ValidarAberturaForm = False
        End If

        If ValidarAberturaForm = False Then
            ' The missing-row case is tested first, because the field cannot be read at EOF; the
            ' later branches choose the message by the flag value.
            If snpInstalacaoGeral.EOF Then
                supSMsgBox("Falta a instalação de Cargos e Salários.", vbExclamation)
                FecharRecordSet(snpInstalacaoGeral)
            ElseIf snpInstalacaoGeral("InUsoCargosSalarios").Value = " " Then
                supSMsgBox("Falta a Instalação de Cargos e Salários.", vbExclamation)
                FecharRecordSet(snpInstalacaoGeral)
            ElseIf snpInstalacaoGeral("InUsoCargosSalarios").Value = "N" Then
                supSMsgBox("Instalação de Cargos e Salários não permite acesso a esta Função.", vbExclamation)
                FecharRecordSet(snpInstalacaoGeral)
            End If
        End If
    End Function

    ''' <summary>
    ''' Clears the form on the first paint only, using the -1 marker set in Form_Load.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                With Me
                    'chamada a função que limpa o form
                    Call Limpa_form()

                End With
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes recordsets opened by other methods. snpFuncionario and snpMovimentoFuncao are checked
    ''' for Nothing first, while snpInstalacaoGeral is expected to have been opened by
    ''' ValidarAberturaForm.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        If Not IsNothing(snpFuncionario) Then
            snpFuncionario.Close()
        End If
        If Not IsNothing(snpMovimentoFuncao) Then
            snpMovimentoFuncao.Close()
        End If

        snpInstalacaoGeral.Close()

        objEDUSoftIntegracao = Nothing

        SelecaoFuncionario.Finalize()
    End Sub

    ''' <summary>
    ''' Prints the job code and description as a heading, then a blank line, and clears
    ''' locQuebrouCargo. glbSQL is used as a scratch buffer, so any query text it held is
    ''' overwritten.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints one line for each organization level from 1 to parNivel, indented by as many spaces
    ''' as its stored level number; for example, level 3 is printed after three spaces. A blank line
    ''' follows. glbSQL is overwritten here as well.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim seq As Short

        For seq = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(seq).Nivel, " ") & locTabNiveis(seq).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints the record count for a level, but only when the level is within nrNivelTotalizacao
    ''' and at least one record was counted for it.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim locDsTotal As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then
                ' Requests a page break when the current break row's nrNivel is not greater than
                ' nrNivelSaltoPagina and no page break has happened yet.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    locSaltarDePagina = -1
                End If

                ' locImprimeCabecalho asks for the header to be printed again. A single blank line
                ' comes before the first total, and then locImprimeTotal is cleared.
                locImprimeCabecalho = -1
                If locImprimeTotal Then
                    locDsTotal = ""
                    supImprimeLinha(locDsTotal, "")
                    locImprimeTotal = 0
                End If

                ' Pads the name to 70 characters before the count. Example: a 25-character name
                ' gets 45 spaces and then " (12)" when reglidos is 12.
                locDsTotal = locTabNiveis(Nivel).nome & Space(70 - VB6Methods.Len6(locTabNiveis(Nivel).nome)) & " (" & locTabNiveis(Nivel).reglidos & ")"
                supImprimeLinha(locDsTotal, "")

            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a row to LocMovimento with a new Guid and zero defaults in several fields. Two
    ''' values are copied from the current employee (glbCdMatricula, glbSqContrato). The grid then
    ''' grows so that Rows equals the new upper bound.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) + 1)
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).Uid = System.Guid.NewGuid
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo11 = "0"
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo14 = "0"
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo17 = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdLocalCCheque")
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo26 = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdTipoFerias")
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo5 = "0"
        LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo6 = "0"
        trgMovimentoFuncao.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
    End Sub

    ''' <summary>
    ''' Sets up slot Nivel of locTabNiveis. A nonzero ZeraNivel empties the slot; otherwise it is
    ''' filled from the current snpControleQuebra row, with the name built as the masked lotação
    ''' code, a dash and the lotação name. reglidos is reset to 0 in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).reglidos = 0
    End Sub

    ''' <summary>
    ''' Reads the current contract's job, salary and location data, then fills the job and organ
    ''' labels.
    ''' </summary>
    Private Sub LeFuncionario()
        Dim lngSQLResultado As Integer

        ' Reset first, so LocCdCargo stays 0 when the query fails or finds no matching row.
        LocCdCargo = 0

        glbSQL = "SELECT Funcionario.CdLocal,  CdCargo, sqVaga, cdGrupoFaixaSalarial, nrSequenciaFaixa, Lotacao.CdLotacao as CdLotacao, cdFuncaoCargo, cdEstruturaSalarial "
        glbSQL = glbSQL & " FROM Funcionario, Lotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   cdMatricula = " & glbCdMatricula
        glbSQL = glbSQL & " AND   SqContrato = " & glbSqContrato
        ' Only the lotação in the principal organogram loaded by Form_Load is joined, so a
        ' location outside that organogram gives no row.
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal

        lngSQLResultado = supCreateRecordset(glbSQL, _
                                            0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.dbOpenSnapshot, _
                                            glbPlataforma, snpFuncionario)

        If Not lngSQLResultado Then
            Exit Sub
        End If

        If Not snpFuncionario.EOF Then
            lbldsCargo.Caption = ProcuraCargo(snpFuncionario("cdCargo").Value, _
                                            snpFuncionario("cdEstruturaSalarial").Value, _
                                            snpFuncionario("cdGrupoFaixaSalarial").Value, _
                                            snpFuncionario("nrSequenciaFaixa").Value, True)

            ' Without a function code the caption reads cargo-description; with one it becomes
            ' cargo-description/function-function description.
            If Trim(snpFuncionario("cdFuncaoCargo").Value) = "" Then
                lbldsCargo.Caption = snpFuncionario("cdCargo").Value & "-" & lbldsCargo.Caption
            Else
                lbldsCargo.Caption = snpFuncionario("cdCargo").Value & "-" & lbldsCargo.Caption & "/" & Trim(snpFuncionario("cdFuncaoCargo").Value) & "-" & BuscaFuncaoCargo(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
            End If

            LocCdCargo = snpFuncionario("cdCargo").Value
            loccdFuncaoCargo = snpFuncionario("cdFuncaoCargo").Value

            ' ProcuraOrgaoPai is called with the employee's location and the principal organogram
            ' before glbNiveis is read below.
            ProcuraOrgaoPai(snpFuncionario("cdlocal").Value, glbcdOrganogramaPrincipal)

            LblNaOrgao.Caption = ""

            ' The loop walks glbNiveis from the top index down and overwrites the caption on each
            ' pass, so the caption ends with the entry at index 1.
            If VB6ArrayMethods.UBound6(glbNiveis, 1) > 0 Then
                For locContador As Short = VB6ArrayMethods.UBound6(glbNiveis, 1) To 1 Step -1
                    LblNaOrgao.Caption = glbNiveis(locContador).dsNivel
                Next
            End If

            ' The location code and its name are appended to the organ text in parentheses.
            With LblNaOrgao
                .Caption = .Caption & " (Local: " & snpFuncionario("cdlocal").Value & " - " & ProcuraLocal(snpFuncionario("cdlocal").Value) & ")"
            End With

        End If
        ' Closed whether or not a row was found.
        snpFuncionario.Close()
    End Sub

End Class
