' Maintains the Cargo form's list of linked functions and prints a salary-range report for Cargo
' records. Form_Load prepares the form, its grids and its combos, and Form_Unload closes the Cargo
' recordset. The shared array locFuncoes holds the trgFuncoes grid rows from index 1 upward;
' ExcluiLinhaFuncoes edits it in place. GravaCargoFuncao first calls DeleteCargoFuncao for the IDs
' held in locContainerCargoFuncao, skipping IDs that CONC_CARGO still references. It then inserts
' or updates a CargoFuncao row for each element. ImprimeCargoFaixa builds fixed-width report
' lines, and FimRelatorioCargoFaixa closes the recordset and swaps the print frame and tab panel
' back.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.GP.Utils
Imports GP.Global
Imports GP.Toast


Partial Public Class clrCargo
    Inherits SUControlador

    ''' <summary>
    ''' Removes the grid's current row from locFuncoes by shifting the later elements down one slot
    ''' and shrinking the array. For example, with upper bound 3 and RowIndex 2, element 3 is copied
    ''' to slot 2, the array shrinks to upper bound 2, and the grid is set to 2 rows.
    ''' </summary>
    Private Sub ExcluiLinhaFuncoes()
        Dim locCont As Short

        ' Rows whose campo6 is "S" are left untouched, so this method cannot delete them.
        If locFuncoes(trgFuncoes.RowIndex).campo6 <> "S" Then
            ' Index 0 is never removed; data rows start at 1, which is where GravaCargoFuncao
            ' begins its loop.
            If trgFuncoes.RowIndex > 0 Then

                ' The loop runs up to the grid's row count, so locFuncoes must have at least that
                ' many elements for locFuncoes(locCont) to exist.
                For locCont = trgFuncoes.RowIndex + 1 To trgFuncoes.Rows
                    locFuncoes(locCont - 1) = locFuncoes(locCont)
                Next
                ' After the shift the last slot duplicates the one before it, so dropping it
                ' removes exactly one row.
                ReDim Preserve locFuncoes(UBound6(locFuncoes, 1) - 1)

                ' When no data row remains, a fresh empty row is added so the grid still has a
                ' line to edit.
                If UBound6(locFuncoes, 1) = 0 Then

                    IncluiNovaLinhaFuncoes()
                Else

                    'exclui a linha da coluna
                    trgFuncoes.Rows = UBound6(locFuncoes, 1)
                    ' The grid's row count is set to match the new upper bound before it redraws.
                    trgFuncoes.Refresh(0)
                End If
            End If
        End If
    End Sub

    ' ****************************************************************************************************
    ' subrotina de carregamento das configurações iniciais do formulário
    ' ****************************************************************************************************
    Public Sub Form_Load()
        ' Any exception here goes to supTrataErro, and the steps after the failing one, including
        ' restoring the mouse pointer, do not run.
        Try
            Dim locCont As Short
            Form_Initialize()

            AlteraConfiguracoesRelatorio()

            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' A null selection becomes an empty string so that the "CARGO" comparison further down
            ' always gets a string.
            If IsNull(glbItemSelect) Then
                glbItemSelect = ""
            End If

            ' locChamada decides whether the promotion frame and the vacancy fields are shown.
            locChamada = glbItemSelect

            ' Opens the Cargo table read-only into SnpCargo; if this fails the load returns at
            ' once and the controls set up below stay unconfigured.
            If Not supCreateRecordset("Cargo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, UtlCursorSomenteLeitura, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            LeituraInstalacaoGeral()

            ' When LeituraInstalacaoGeral leaves locInstalado False, the promotion and
            ' salary-structure inputs are disabled.
            If locInstalado = False Then

                mskcdCargoPromocao.Enabled = False
                mskcdSequenciaFaixa.Enabled = False
                mskNroMeses.Enabled = False
                mskcdEstruturaSalarial.Enabled = False
                mskcdGrupoFaixaSalarial.Enabled = False
            End If

            'PROMOCAO
            If locChamada <> "CARGO" Then
                ' The promotion frame and the vacancy fields are shown only when the form was
                ' called with "CARGO"; otherwise they are hidden and the frame is disabled.
                fraPromocao.Visible = False
                mskqtVagas.Visible = False
                mskqtVagasOcupadas.Visible = False
                lblvgOcupadas.Visible = False
                fraPromocao.Enabled = False
            Else
                fraPromocao.Enabled = True
            End If

            'DEACORDO ,COM O MANUAL CONECTIVIDADE SÓCIAL VERSÃO 3.2 A TABELA 6 E 23
            'FICA CONGELADA COM APENAS UMA VERSÃO
            lblcbo.Visible = False
            txtCdGrupoCboCargo94.Visible = False
            mskCdCboCargo94.Visible = False

            ' Val of an empty or missing value gives 0, so a company without the inUtilizaAtoLegal
            ' value is read as not using it.
            locUtilizaAtoLegal = Val(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inUtilizaAtoLegal", ""))

            'Zera Tipo do Movimento

            glbcdTipoMovimentoAto = 7
            ' The global movement values are set here before the form is used; Form_Unload clears
            ' glbsqMovimentoAtoL again.
            glbcdTipoEfetividade = 0

            ' When the flag read above is zero, the legal-act button is hidden.
            If Not locUtilizaAtoLegal Then
                cmdAtoLegal.Visible = False
            End If


            'Inicializando o relatorio
            picTabs.Visible = True
            ' The tab panel starts visible and the print frame hidden; FimRelatorioCargoFaixa
            ' toggles both, so they must stay in opposite states.
            fraImpressao.Visible = False

            ' ajuste para usar no UBUNTU
            If supAmbienteDesktop() Then
                ' In the desktop environment the two picture panels are drawn without borders.
                picDados.BorderStyle = 0
                picFuncoes.BorderStyle = 0
            End If

            ' The trigger factory is bound to this form before the tabs and grids are set up.
            With locFactoryTriggerTCE
                Call .Init(Form)
            End With

            'Inicializando o trigger das Funcoes
            Call TrocaTab(picTabs, 0)

            ' Não vai ser possível uma função inativa associar. 
            trgFuncoes.ColumnVisible(6) = False

            ' Columns 3 and 4 get a help button so the user can look up values for them.
            trgFuncoes.Column(3).HelpButton = True
            trgFuncoes.Column(4).HelpButton = True

            ' Every column from 1 to Columns is set to fetch attributes.
            For locCont = 1 To trgFuncoes.Columns
                trgFuncoes.Column(locCont).FetchAttributes = True
            Next


            ' The temporary table name is "TMP" plus the seconds since midnight as six digits; for
            ' example, Timer 3725.4 gives "TMP003725".
            LocNomeTabela2 = "TMP" & Format6(Timer6(), "000000", 0, 0)
            Limpa_form()

            'ATOLEG
            cmdAtoLegal.Enabled = False

            '2.3.22
            sequencia()

            ' On the desktop, the print frame is anchored at the top left and stretched to the
            ' form's width.
            If supAmbienteDesktop() Then
                fraImpressao.Top = 1
                fraImpressao.Left = 1
                fraImpressao.Width = Form.Width
            End If

            ' Each combo is filled from glfclseSocialValida using its own list key.
            glfclseSocialValida.CarregaItensCombo(cboAcumulacaoCargo, "acumCargo", "")
            glfclseSocialValida.CarregaItensCombo(cboContagemTempoEspecial, "contagemEsp", "")
            ' This must run after the special-time combo is filled, because it checks the combo's
            ' ListCount.
            SelecionarValorPadraoParaContagemEspecial()
            glfclseSocialValida.CarregaItensCombo(cboCargoDedicacaoExclusiva, "dedicExcl", "")
            glfclseSocialValida.CarregaItensCombo(cboTpProvimento, "tpProv", "")

            ' determina o foco para o campo inicial da Form
            supVoltaCampo(mskCdCargo)
            ' The normal pointer comes back only on this success path.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Preselects the entry at index 1, the second one, once the combo has been filled.
    ''' </summary>
    Private Sub SelecionarValorPadraoParaContagemEspecial()
        If cboContagemTempoEspecial.ListCount > 0 Then
            cboContagemTempoEspecial.ListIndex = 1
        End If
    End Sub

    ' ****************************************************************************************************
    ' subrotina de fechamento da Form e seus recorsets
    ' ****************************************************************************************************
    Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that a failed Close, for example when Form_Load exited before
        ' opening SnpCargo, still lets the movement value below be reset.
        On Error Resume Next

        SnpCargo.Close()

        ' coloca a variável de MovimentoAto como false, para que possa preencher os movimentos do funcionario.
        glbsqMovimentoAtoL = 0

    End Sub


    ''' <summary>
    ''' Builds and runs an INSERT into CargoFuncao from element parIndLita. campo1, campo2, campo7
    ''' and campo8 are quoted text with doubled quotes, and campo3 and campo4 go through Val, so
    ''' non-numeric text is written as 0. The Cargo code comes from mskCdCargo.
    ''' </summary>
    Private Sub InsertCargoFuncao(parIndLita As Short)
        Dim locSQL As String

SQL:
        locSQL = $"INSERT INTO CargoFuncao 
                             (
                               cdCargo
                               ,cdFuncao
                               ,dsFuncao
                               ,cdGrupoCboFuncao
                               ,cdCboFuncao
                               ,cdGrupoCboFuncao94
                               ,cdCboFuncao94
                               ,dtDesativacao
                             ) 
                     VALUES 
                             ( 
                               {Val(mskCdCargo.Text)}
                               ,""{supDuplicaAspas(locFuncoes(parIndLita).campo1)}"" 
                               ,""{supDuplicaAspas(locFuncoes(parIndLita).campo2)}"" 
                               ,{Val(locFuncoes(parIndLita).campo3)} 
                               , {Val(locFuncoes(parIndLita).campo4)} 
                               ,""{TrataNulo(supDuplicaAspas(locFuncoes(parIndLita).campo7), "S")}"" 
                               ,""{TrataNulo(supDuplicaAspas(locFuncoes(parIndLita).campo8), "S")}"" "

        ' An empty campo5 is stored as NULL; otherwise it is written as a quoted mm/dd/yyyy date.
        If locFuncoes(parIndLita).campo5 = "" Then
            locSQL = locSQL & ", NULL"
        Else
            locSQL = locSQL & $", ""{TrataNulo(supDuplicaAspas(Format6(locFuncoes(parIndLita).campo5, "mm/dd/yyyy", 0, 0)), "D")}"" "
        End If

        ' Closes the VALUES list that was left open so the date or NULL could be appended.
        locSQL = locSQL & ")"

        ' On failure this only returns; GravaCargoFuncao gets no signal and goes on with the next
        ' row.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRCriaNovoRecordset, glbPlataforma) Then
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Rewrites every column of the CargoFuncao row whose ID is parID, using the same field mapping
    ''' and quoting as InsertCargoFuncao. The caller passes campo9, which holds the stored row ID.
    ''' </summary>
    Private Sub UpdateCargoFuncao(parID As Integer, parIndLita As Short)
        Dim locSQL As String

SQL:
        locSQL = $"UPDATE CargoFuncao 
                          SET cdCargo             = {Val(mskCdCargo.Text)} 
                              ,cdFuncao           = ""{supDuplicaAspas(locFuncoes(parIndLita).campo1)}"" 
                              ,dsFuncao           = ""{supDuplicaAspas(locFuncoes(parIndLita).campo2)}"" 
                              ,cdGrupoCboFuncao   = {Val(locFuncoes(parIndLita).campo3)} 
                              ,cdCboFuncao        = {Val(locFuncoes(parIndLita).campo4)}
                              ,cdGrupoCboFuncao94 = ""{TrataNulo(supDuplicaAspas(locFuncoes(parIndLita).campo7), "S")}"" 
                              ,cdCboFuncao94      = ""{TrataNulo(supDuplicaAspas(locFuncoes(parIndLita).campo8), "S")}"" "

        ' An empty campo5 clears dtDesativacao; otherwise the date is formatted as mm/dd/yyyy.
        If locFuncoes(parIndLita).campo5 = "" Then
            locSQL = locSQL & ", dtDesativacao  = NULL "
        Else
            locSQL = locSQL & $", dtDesativacao = ""{TrataNulo(supDuplicaAspas(Format6(locFuncoes(parIndLita).campo5, "mm/dd/yyyy", 0, 0)), "D")}"" "

        End If

        ' Without this filter every CargoFuncao row would be overwritten.
        locSQL = locSQL & $" WHERE ID = {parID}"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRCriaNovoRecordset, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Returns cdNroAno of the concurso that is joined through CONC_CARGO to the given CargoFuncao
    ''' ID. DeleteCargoFuncao uses it only to name the concurso in its warning.
    ''' </summary>
    Private Function BuscarDadosConcursoConcurso(parIdCargoFuncao As Integer) As String
        Dim locContainer As New clsContainer
        Dim locSQL As String

        locSQL = $"SELECT conc.cdNroAno 
                                FROM CONC_CARGO cargo  
                               INNER JOIN CONC_CONCURSO conc ON conc.cdTipoConcurso = cargo.cdTipoConcurso                                
                                                            AND conc.cdNroAno       = cargo.cdNroAno
                               WHERE cargo.ID_CARGOFUNCAO = {parIdCargoFuncao}"

        ' The query is loaded into the container, and the field is read from its current record.
        locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

        Return locContainer.Fields("cdNroAno").AsString
    End Function

    ''' <summary>
    ''' Walks every record in locContainerCargoFuncao and deletes its CargoFuncao row unless a
    ''' concurso still references it. Referenced rows are kept, and the user is told which concurso
    ''' holds them.
    ''' </summary>
    Private Sub DeleteCargoFuncao()
        Dim locSQL As String
        Dim locAno As String = ""

        ' With an empty container nothing is deleted and no message appears.
        If locContainerCargoFuncao.Count > 0 Then
            locContainerCargoFuncao.MoveFirst()
            While Not locContainerCargoFuncao.EOF
                If Not ExisteCargoFuncaoViculadoConcurso(locContainerCargoFuncao.Fields("ID").AsInteger) Then
                    locSQL = $"DELETE FROM CargoFuncao 
                                   WHERE ID = {locContainerCargoFuncao.Fields("ID").AsInteger}"

                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRCriaNovoRecordset, glbPlataforma) Then
                        ' A failed DELETE ends the whole pass, so the remaining records are
                        ' neither deleted nor reported.
                        Exit Sub
                    End If
                Else
                    locAno = BuscarDadosConcursoConcurso(locContainerCargoFuncao.Fields("ID").AsInteger)
                    supSMsgBox("Função vinculada ao concurso " & locAno, vbExclamation)
                End If
                locContainerCargoFuncao.MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' True when at least one CONC_CARGO row points at the ID and joins to an existing
    ''' CONC_CONCURSO. A CONC_CARGO row whose concurso is missing does not count.
    ''' </summary>
    Private Function ExisteCargoFuncaoViculadoConcurso(parIdCargoFuncao As Integer) As Boolean
        Dim locContainer As New clsContainer
        Dim locSQL As String

        locSQL = $"SELECT cargo.ID 
                                FROM CONC_CARGO cargo
                               INNER JOIN CONC_CONCURSO conc ON conc.cdTipoConcurso = cargo.cdTipoConcurso
                                                            AND conc.cdNroAno       = cargo.cdNroAno
                               WHERE cargo.ID_CARGOFUNCAO = {parIdCargoFuncao}"

        locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

        Return locContainer.Count <> 0

    End Function
    ''' <summary>
    ''' Saves the functions grid. It deletes first, then inserts rows that have no ID and updates
    ''' rows that do. If the row count or any description changed, it refreshes the organization
    ''' chart. It has no declared type and returns False until the loop ends, then True.
    ''' </summary>
    Private Function GravaCargoFuncao()

        Dim locI As Short
        Dim locMudouteto As Short
        Dim locJ As Short

        ' The function reports True only after the loop below finishes.
        GravaCargoFuncao = False

        locMudouteto = False

        ' A different number of rows than in locFuncoesAnt counts as a change by itself.
        If UBound6(locFuncoes, 1) <> UBound6(locFuncoesAnt, 1) Then
            locMudouteto = True
        End If

        ' Deletion runs before any insert or update, so the removed IDs are gone before the
        ' current rows are written.
        DeleteCargoFuncao()

        For locI = 1 To UBound6(locFuncoes, 1)
            ' Rows with a blank description (campo2) are not saved, but they are still compared
            ' with the old rows below.
            If Trim(locFuncoes(locI).campo2) <> "" Then
                ' A blank campo9 means the row has no stored ID yet and must be inserted;
                ' otherwise campo9 is the ID to update.
                If Trim(locFuncoes(locI).campo9) = "" Then
                    Call InsertCargoFuncao(locI)
                Else
                    Call UpdateCargoFuncao(locFuncoes(locI).campo9, locI)
                End If
            End If

            ' Old and new rows are matched on the numeric value of campo1, so "12" and "012"
            ' match. If their trimmed descriptions differ, for example "A" against "B", the save
            ' counts as a change.
            For locJ = 1 To UBound6(locFuncoesAnt, 1)
                If Val(locFuncoesAnt(locJ).campo1) = Val(locFuncoes(locI).campo1) Then
                    If Trim(locFuncoesAnt(locJ).campo2) <> Trim(locFuncoes(locI).campo2) Then
                        locMudouteto = True
                    End If
                End If
            Next

        Next

        GravaCargoFuncao = True

        ' The organization chart is refreshed only when the row count or a matched description
        ' changed.
        If locMudouteto Then
            Call AtualizaOrganogramaQuebra("CargoFuncao")
        End If

    End Function

    ''' <summary>
    ''' Prints each Cargo with its salary ranges into a fixed-width report. Each line is built in a
    ''' 132-character buffer at set positions: code at 1, description at 8, structure at 40, group
    ''' at 50, sequence at 59, range at 65 and value at 117. The 15-character value field therefore
    ''' ends at column 131.
    ''' </summary>
    Private Sub ImprimeCargoFaixa()

        Dim snpCargoRelatorio As DAORecordset
        Dim snpfaixa As DAORecordset
        Dim snpcoras As DAORecordset

        Dim locSQL As String
        Dim locOrdem As String
        Dim locRegistro As String
        Dim locEstrutura As Double
        Dim locGrupo As Double
        Dim locFaixa As String

        Dim locTeste As Double

        locOrdem = ""

        locSQL = "SELECT * FROM cargo"

        ' When the checkbox is ticked, only Cargo rows without a deactivation date are listed.
        If chkCargoDesativado.Value Then
            locSQL = locSQL & " WHERE dtDesativacao IS NULL"
        End If

        ' If neither order option is set, the query has no ORDER BY and the report title gets an
        ' empty order label.
        If OptNumerica.Value = True Then
            locOrdem = "Ordem Numérica"

            locSQL = locSQL & " ORDER BY Cargo.cdCargo"

        ElseIf OptAlfabetica.Value = True Then
            locOrdem = "Ordem Alfabética"

            locSQL = locSQL & " ORDER BY Cargo.dsCargo"
        End If


        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRCriaSegundoRecordset, glbPlataforma, snpCargoRelatorio) Then
            Exit Sub
        End If

        ' An empty result shows a message and closes the recordset before any report is started.
        If snpCargoRelatorio.EOF Then
            supSMsgBox("Tabela vazia.", vbExclamation)
            snpCargoRelatorio.Close()
            Exit Sub
        End If

        ' posiciona o mouse como ampulheta
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' If the report cannot start, the same cleanup as a normal finish runs, so the UI is
        ' restored.
        If Not supInicializaRelatorio(208, "<@" & glbNomeEmpresa & _
           "@><@Cargo Faixa Salarial - " & locOrdem & _
           "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & _
           "@><@Cargo Descrição                       Estrutura     Grupo  Seq. Faixa                                                         Valor@>", Nothing) Then
            Call FimRelatorioCargoFaixa(snpCargoRelatorio)
            Exit Sub
        End If

        ' The buffer is reused for every line; supMontaLinha writes each field into it at the
        ' given position and width.
        locRegistro = Space(132)

        Do While Not snpCargoRelatorio.EOF

            ' A cancel stops reading Cargo rows, but the report is still finalized and cleaned up
            ' below.
            If glbRelatorioCancelado Then
                Exit Do
            End If
            supMontaLinha(locRegistro, snpCargoRelatorio("cdCargo").Value, 5, "D", 1)
            supMontaLinha(locRegistro, snpCargoRelatorio("dsCargo").Value, 30, "E", 8)

            'Editado para impressao
            If optGrupoNumerica.Value = True Then

                ' This branch takes the ranges linked to the Cargo through CargoSalarioFaixa,
                ' limited to the sequences that CargoSalarioFaixa lists for the same Cargo.
                locSQL = "SELECT SalarioFaixa.cdEstruturaSalarial" & _
                         "    ,SalarioFaixa.cdGrupoFaixaSalarial" & _
                         "    ,SalarioFaixa.cdFaixaSalarial" & _
                         "    ,SalarioFaixa.nrSequenciaFaixa" & _
                         "    ,SalarioFaixa.vlFaixaSalarial" & _
                         "    ,SalarioFaixa.cdIndicadorEconomico " & _
                         "FROM SalarioFaixa, CargoSalarioFaixa " & _
                         "WHERE CargoSalarioFaixa.cdCargo         = " & snpCargoRelatorio("cdCargo").Value & " " & _
                         "  AND Salariofaixa.cdEstruturaSalarial  = CargoSalarioFaixa.cdEstruturaSalarial " & _
                         "  AND SalarioFaixa.cdGrupoFaixaSalarial = CargoSalarioFaixa.cdGrupoFaixaSalarial" & _
                         "  AND SalarioFaixa.nrSequenciaFaixa     IN" & _
                         "                                           ( " & _
                         "                                             SELECT nrSequenciaFaixa " & _
                         "                                               FROM CargoSalarioFaixa" & _
                         "                                              WHERE CargoSalarioFaixa.cdCargo = " & snpCargoRelatorio("cdCargo").Value & " " & _
                         "                                           ) " & _
                         "ORDER BY SalarioFaixa.cdEstruturaSalarial" & _
                         "        ,SalarioFaixa.cdGrupoFaixaSalarial" & _
                         "        ,SalarioFaixa.cdFaixaSalarial" & _
                         "        ,SalarioFaixa.nrSequenciaFaixa"

            Else
                ' seleciona todas as faixas referentes aos cargos
                locSQL = "SELECT * " & _
                         "  FROM SalarioFaixa" & _
                         " WHERE SalarioFaixa.nrSequenciaFaixa > 0 " & _
                         "   AND SalarioFaixa.cdEstruturaSalarial  IN" & _
                         "                                           ( " & _
                         "                                             SELECT SalarioFaixa.cdEstruturaSalarial " & _
                         "                                               FROM SalarioEstrutura, SalarioFaixa, Funcionario " & _
                         "                                              WHERE SalarioEstrutura.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial " & _
                         "                                                AND SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial" & _
                         "                                                AND SalarioFaixa.cdGrupoFaixaSalarial    = Funcionario.cdGrupoFaixaSalarial" & _
                         "                                                AND SalarioFaixa.nrSequenciaFaixa        = Funcionario.nrSequenciaFaixa " & _
                         "                                                AND Funcionario.cdCargo                  = " & snpCargoRelatorio("cdCargo").Value & _
                         "                                           ) " & _
                         "   AND SalarioFaixa.cdGrupoFaixaSalarial IN" & _
                         "                                           ( " & _
                         "                                             SELECT SalarioFaixa.cdGrupoFaixaSalarial " & _
                         "                                               FROM SalarioEstrutura, SalarioFaixa, Funcionario" & _
                         "                                              WHERE SalarioEstrutura.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial" & _
                         "                                                AND SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial" & _
                         "                                                AND SalarioFaixa.cdGrupoFaixaSalarial    = Funcionario.cdGrupoFaixaSalarial" & _
                         "                                                AND SalarioFaixa.nrSequenciaFaixa        = Funcionario.nrSequenciaFaixa" & _
                         "                                                AND Funcionario.cdCargo                  = " & snpCargoRelatorio("cdCargo").Value & _
                         "                                           )" & _
                         "   AND SalarioFaixa.nrSequenciaFaixa     IN" & _
                         "                                           ( " & _
                         "                                             SELECT SalarioFaixa.nrSequenciaFaixa " & _
                         "                                               FROM SalarioEstrutura, SalarioFaixa, Funcionario " & _
                         "                                              WHERE SalarioEstrutura.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial " & _
                         "                                                AND SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial" & _
                         "                                                AND SalarioFaixa.cdGrupoFaixaSalarial    = Funcionario.cdGrupoFaixaSalarial" & _
                         "                                                AND SalarioFaixa.nrSequenciaFaixa        = Funcionario.nrSequenciaFaixa" & _
                         "                                                AND Funcionario.cdCargo                  = " & snpCargoRelatorio("cdCargo").Value & _
                         "                                           )" & _
                         " ORDER BY SalarioFaixa.cdEstruturaSalarial" & _
                         "         ,SalarioFaixa.cdGrupoFaixaSalarial" & _
                         "         ,SalarioFaixa.cdFaixaSalarial" & _
                         "         ,SalarioFaixa.nrSequenciaFaixa"
            End If

            ' In the other branch the ranges come from employees holding the Cargo. Structure,
            ' group and sequence are each tested against a separate list, so a combination no
            ' single employee has can still appear.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRCriaSegundoRecordset, glbPlataforma, snpfaixa) Then
                Exit Sub
            End If


            ' A Cargo with no ranges still gets its own line.
            If snpfaixa.EOF Then
                Call supImprimeLinha(locRegistro, "")
            Else
                ' The trackers start empty so the first range row always prints.
                locEstrutura = 0
                locGrupo = 0
                locFaixa = ""

                Do While Not snpfaixa.EOF
                    ' A line prints only when structure, group or range code changes. Because the
                    ' rows are sorted by those columns, rows that differ only in sequence
                    ' collapse: (1, 2, "A", seq 1) and (1, 2, "A", seq 2) print only sequence 1.
                    If locEstrutura <> snpfaixa("cdEstruturaSalarial").Value Or _
                       locGrupo <> snpfaixa("cdGrupoFaixaSalarial").Value Or _
                       locFaixa <> snpfaixa("cdFaixaSalarial").Value Then

                        locEstrutura = snpfaixa("cdEstruturaSalarial").Value
                        locGrupo = snpfaixa("cdGrupoFaixaSalarial").Value
                        locFaixa = snpfaixa("cdFaixaSalarial").Value

                        Call supMontaLinha(locRegistro, snpfaixa("cdEstruturaSalarial").Value, 8, "D", 40)
                        Call supMontaLinha(locRegistro, snpfaixa("cdGrupoFaixaSalarial").Value, 8, "D", 50)
                        Call supMontaLinha(locRegistro, snpfaixa("nrSequenciaFaixa").Value, 5, "D", 59)
                        Call supMontaLinha(locRegistro, snpfaixa("cdFaixaSalarial").Value, 50, "E", 65)

                        ' For an indexed range, the value is the range amount times that
                        ' indicator's quotation on glbDtRef. For example, 100 × 1.5 prints 150.00,
                        ' and a missing quotation prints 0.00.
                        If snpfaixa("cdIndicadorEconomico").Value > 0 Then

                            locSQL = "SELECT * " & _
                                     "  FROM Cotacao " & _
                                     " WHERE cdIndicador = " & snpfaixa("cdIndicadorEconomico").Value & _
                                     "   AND dtCotacao   = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

                            ' The quotation is read from glbDatabase, not the company database
                            ' used by the other queries.
                            If supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, CRCriaSegundoRecordset, glbPlataforma, snpcoras) Then

                                If Not snpcoras.EOF Then
                                    locTeste = snpfaixa("vlFaixaSalarial").Value * snpcoras("VlCotacao").Value
                                Else
                                    locTeste = 0
                                End If

                                snpcoras.Close()

                            Else
                                locTeste = 0
                            End If

                            Call supMontaLinha(locRegistro, Format6(locTeste, "###,###,##0.00", 0, 0), 15, "D", 117)

                        Else

                            Call supMontaLinha(locRegistro, Format6(snpfaixa("vlFaixaSalarial").Value, "###,###,##0.00", 0, 0), 15, "D", 117)

                        End If

                        supImprimeLinha(locRegistro, "")

                    End If

                    snpfaixa.MoveNext()

                Loop

                ' When this option is ticked, a blank line separates one Cargo's ranges from the
                ' next.
                If chkEmUso.Value Then
                    Dim spaco As String = " "
                    supImprimeLinha(spaco, "")

                End If
            End If

            ' Each range recordset is closed before moving on, because a new one is opened for
            ' every Cargo.
            snpfaixa.Close()
            snpCargoRelatorio.MoveNext()

        Loop

        ' The report is finalized before the cleanup closes the Cargo recordset and restores the
        ' UI.
        supFinalizaRelatorio(Nothing)

        ' fim do relatório pode ser impresso algo

        Call FimRelatorioCargoFaixa(snpCargoRelatorio)

    End Sub
    ''' <summary>
    ''' Shared ending for the report: it closes the recordset, restores the pointer and the Imprime
    ''' button, and swaps the print frame and tab panel back.
    ''' </summary>
    Private Sub FimRelatorioCargoFaixa(ByVal snpRelatorio As DAORecordset)

        'Fecha os recordsets
        snpRelatorio.Close()

        'volta o ponteiro do Mouse
        Screen6.MousePointer = MousePointerConstants.vbDefault

        'Habilita botoes
        sbbButtonBar.Buttons("Imprime").Enabled = True

        'Visibilidade
        fraImpressao.Visible = Not fraImpressao.Visible
        ' Both visibilities are flipped, which relies on the two controls being in opposite states
        ' when this runs.
        picTabs.Visible = Not picTabs.Visible

        ' An editable code field means focus goes back to it. Otherwise the Exclui and Grava
        ' buttons are reset from the permission checks, Exclui only when lochabilitaexclui allows
        ' it, and focus moves to the name field.
        If mskCdCargo.Enabled Then
            supVoltaCampo(mskCdCargo)
        Else
            If lochabilitaexclui = True Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            supVoltaCampo(txtNmCargo)
        End If

    End Sub

End Class
