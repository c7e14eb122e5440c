' Drives an employee history screen. Form_Load creates the employee selection helper and the DAOs,
' loads the Lei 173/20 parametrization, and gives each grid wrapper its grid control and columns;
' it then sets the shared selection criteria and enables the Seleciona button.
' HistoricoVinculoMontaGrid reads the current glbCdMatricula and glbSqContrato. It fills
' glfHistoricoVinculo with one row per run of consecutive payroll headers that share a bond code,
' then appends the private pension fund history. The glf grid wrappers must already be built by
' Form_Load before rows are inserted into their Dados.
Imports GP.Comum.Extensions
Imports GP.Dominio.DataModels
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.DAO
Imports GP.Comum
Imports GP.Comum.Interfaces.Services

Partial Public Class clrHistoricoMovimentacao
    Inherits SUControlador




    ''' <summary>
    ''' Declared WithEvents so handler methods can react to the button bar and the mask fields; the
    ''' three masks below the bar are also handed to the employee selection helper in Form_Load.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents txtNrFichaRegistro As ISUMask
    ''' <summary>
    ''' Each grid control here is assigned to the .Grid of a matching glf wrapper in Form_Load; rows
    ''' are added through the wrapper's Dados, not through the control directly.
    ''' </summary>
    Public WithEvents grdHistoricoCargo As ISUGrid
    Public WithEvents grdHistoricoSalarial As ISUGrid
    Public WithEvents grdHistoricoLotacao As ISUGrid
    Public WithEvents grdHistoricoFerias As ISUGrid
    Public WithEvents grdHistoricoVinculo As ISUGrid
    Public WithEvents grdFaixaTempo As ISUGrid
    Public WithEvents grdContatoSuplementar As ISUGrid
    Public WithEvents grdHistoricoBeneficiarios As ISUGrid
    Public WithEvents gridLocalContabil As ISUGrid


#Region "Init"

    ''' <summary>
    ''' Runs the one-time setup for the screen. It wires the selection helper, opens the DAOs and
    ''' builds every grid layout. It then stores the principal organogram code, resets the screen
    ''' fields and sets the selection criteria. The Seleciona button is enabled only at the end, so
    ''' a failure anywhere in setup leaves the button as it was.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ' The helper receives the form and the name, matricula and contract masks; it is built
            ' before anything else so that the extra detail on the next line can be added to its
            ' list.
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)
            ' Pairs the NrFichaRegistro field with txtNrFichaRegistro in the helper's list of
            ' employee details.
            SelecaoFuncionario.InformacoesDoFuncionario.Add(New clsInformacaoDoFuncionario("NrFichaRegistro", txtNrFichaRegistro))
            salarioFaixaDao = New Global.GP.DAO.SalarioFaixaDAO(glbDatabaseEmpresaODBC)

            ' Shows the hourglass while the DAOs, the parametrization lookup, the grid layouts and
            ' the organogram lookup run; it is set back to the default cursor only after
            ' BuscaOrganogramaPrincipal returns.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Dim daoParamLei173_20 As New ParametrizacaoLeiComp17320DAO(glbDatabaseEmpresaODBC)
            glfFuncionarioDAO = New FuncionarioDAO(glbDatabaseEmpresaODBC)

            ' The Lei 173/20 parametrization is read once at load and kept in glfParamLei173_20;
            ' the salary grid below has suspension start and end columns that belong to this law.
            glfParamLei173_20 = daoParamLei173_20.Obter
            MaximizaForm(Me.Form)

            Call ajustaPropriedadesPadrao(Me.Form)

            ' Each With block follows the same order: attach the grid control, declare the columns
            ' as field name, column type, caption and width, then call MontaGrid last, once all
            ' columns for that grid have been added.
            With glfHistoricoAfastamento
                .Grid = grdHistoricoAfastamento
                Call zzzAdicionaColuna(glfHistoricoAfastamento, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfHistoricoAfastamento, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfHistoricoAfastamento, "NumeroDias", enuGridColumnType.GridInteger, "Número de Dias", 15)
                Call zzzAdicionaColuna(glfHistoricoAfastamento, "Motivo", enuGridColumnType.GridText, "Motivo", 50)
                .MontaGrid()
            End With


            With glfHistoricoCargo
                .Grid = grdHistoricoCargo
                Call zzzAdicionaColuna(glfHistoricoCargo, "Observacao", enuGridColumnType.GridText, "Observação", 10)
                Call zzzAdicionaColuna(glfHistoricoCargo, "Descricao", enuGridColumnType.GridText, "Descrição", 50)
                Call zzzAdicionaColuna(glfHistoricoCargo, "Funcao", enuGridColumnType.GridText, "Função", 30)
                Call zzzAdicionaColuna(glfHistoricoCargo, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfHistoricoCargo, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfHistoricoCargo, "Motivo", enuGridColumnType.GridText, "Motivo", 30)
                Call zzzAdicionaColuna(glfHistoricoCargo, "NivelCargo", enuGridColumnType.GridText, "Nível do Cargo", 30)
                .MontaGrid()
            End With

            With glfHistoricoSalarial
                .Grid = grdHistoricoSalarial
                Call zzzAdicionaColuna(glfHistoricoSalarial, "Alteracao", enuGridColumnType.GridDate, "Data Alteração", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "Motivo", enuGridColumnType.GridText, "Motivo", 30)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "Estrutura", enuGridColumnType.GridText, "Estrutura", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "Grupo", enuGridColumnType.GridText, "Grupo", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "Faixa", enuGridColumnType.GridText, "Faixa", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "DescricaoFaixa", enuGridColumnType.GridText, "Descrição da Faixa", 25)

                ' Suspension period columns for Lei 173/20 sit between the range description and
                ' the validity dates of the salary history.
                Call zzzAdicionaColuna(glfHistoricoSalarial, "DtInicioLei173_20", enuGridColumnType.GridDate, "Inicio Susp. Lei 173/20", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "DtFimLei173_20", enuGridColumnType.GridDate, "Fim Susp. Lei 173/20", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "InicioValidade", enuGridColumnType.GridDate, "Início Validade", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "FinalValidade", enuGridColumnType.GridDate, "Final Validade", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "ValorFaixa", enuGridColumnType.GridDecimal, "Valor da Faixa", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "VariacaoFaixa", enuGridColumnType.GridDecimal, "Variação da Faixa", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "InicioValSalario", enuGridColumnType.GridDate, "Início Validade Salário", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "FinalValSalario", enuGridColumnType.GridDate, "Final Validade Salário", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "ValorSalario", enuGridColumnType.GridDecimal, "Valor Salário", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "VariacaoSalarial", enuGridColumnType.GridDecimal, "Variação Salarial", 0)
                Call zzzAdicionaColuna(glfHistoricoSalarial, "GeradoPor", enuGridColumnType.GridText, "Gerado Por", 0)
                .MontaGrid()
            End With

            With glfHistoricoLotacao
                .Grid = grdHistoricoLotacao
                Call zzzAdicionaColuna(glfHistoricoLotacao, "Observacao", enuGridColumnType.GridText, "Observação", 0)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "Lotacao", enuGridColumnType.GridText, "Lotação", 50)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "Empresa", enuGridColumnType.GridText, "Empresa", 30)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "Filial", enuGridColumnType.GridText, "Filial", 30)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "Local", enuGridColumnType.GridText, "Local", 35)
                Call zzzAdicionaColuna(glfHistoricoLotacao, "Matricula", enuGridColumnType.GridText, "Matrícula/Contrato", 0)
                .MontaGrid()
            End With

            With glfHistoricoFerias
                .Grid = grdHistoricoFerias
                Call zzzAdicionaColuna(glfHistoricoFerias, "PeriodoAquisitivo", enuGridColumnType.GridText, "Período Aquisitivo", 25)
                Call zzzAdicionaColuna(glfHistoricoFerias, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfHistoricoFerias, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfHistoricoFerias, "DiasFerias", enuGridColumnType.GridInteger, "Dias de Férias", 0)
                Call zzzAdicionaColuna(glfHistoricoFerias, "DiasAbono", enuGridColumnType.GridInteger, "Dias de Abono", 0)
                Call zzzAdicionaColuna(glfHistoricoFerias, "Situacao", enuGridColumnType.GridText, "Situação", 25)
                .MontaGrid()
            End With

            With glfHistoricoVinculo
                .Grid = grdHistoricoVinculo
                Call zzzAdicionaColuna(glfHistoricoVinculo, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfHistoricoVinculo, "Vinculo", enuGridColumnType.GridText, "Vínculo", 97)
                .MontaGrid()
            End With

            With glfFaixaTempo
                .Grid = grdFaixaTempo
                Call zzzAdicionaColuna(glfFaixaTempo, "Descricao", enuGridColumnType.GridText, "Descrição", 30)
                Call zzzAdicionaColuna(glfFaixaTempo, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfFaixaTempo, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfFaixaTempo, "FormadeConcessao", enuGridColumnType.GridText, "Forma de Concessão", 30)
                Call zzzAdicionaColuna(glfFaixaTempo, "Valor", enuGridColumnType.GridInteger, "Valor", 17)
                .MontaGrid()
            End With

            With glfContatoSuplementar
                .Grid = grdContatoSuplementar
                Call zzzAdicionaColuna(glfContatoSuplementar, "Matricula", enuGridColumnType.GridInteger, "Matrícula", 20)
                Call zzzAdicionaColuna(glfContatoSuplementar, "Contrato", enuGridColumnType.GridInteger, "Contrato  ", 0)
                Call zzzAdicionaColuna(glfContatoSuplementar, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfContatoSuplementar, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfContatoSuplementar, "Cargo", enuGridColumnType.GridText, "Cargo", 45)
                Call zzzAdicionaColuna(glfContatoSuplementar, "Local", enuGridColumnType.GridText, "Local", 45)
                Call zzzAdicionaColuna(glfContatoSuplementar, "SubstituindoMatricula", enuGridColumnType.GridText, "Substituindo a Matrícula", 40)
                Call zzzAdicionaColuna(glfContatoSuplementar, "Escala", enuGridColumnType.GridText, "Escala", 20)
                .MontaGrid()
            End With

            With glfHistoricoBeneficiarios
                .Grid = grdHistoricoBeneficiarios
                Call zzzAdicionaColuna(glfHistoricoBeneficiarios, "DataInicial", enuGridColumnType.GridDate, "Data Inicial", 11)
                Call zzzAdicionaColuna(glfHistoricoBeneficiarios, "DataFinal", enuGridColumnType.GridDate, "Data Final", 11)
                Call zzzAdicionaColuna(glfHistoricoBeneficiarios, "Beneficiario", enuGridColumnType.GridText, "Beneficiário", 70)
                Call zzzAdicionaColuna(glfHistoricoBeneficiarios, "VerbaFerias", enuGridColumnType.GridDecimal, "Verba de Férias", 20)
                Call zzzAdicionaColuna(glfHistoricoBeneficiarios, "Verba13Slr", enuGridColumnType.GridDecimal, "Verba de 13º Salário", 20)
                Call zzzAdicionaColuna(glfHistoricoBeneficiarios, "VerbaFolha", enuGridColumnType.GridDecimal, "Verba de Folha", 20)
                .MontaGrid()
            End With

            With glfGridLocalContabil
                .Grid = gridLocalContabil
                Call zzzAdicionaColuna(glfGridLocalContabil, "DataInicio", enuGridColumnType.GridDate, "Data de Inicio", 11)
                Call zzzAdicionaColuna(glfGridLocalContabil, "DataFim", enuGridColumnType.GridDate, "Data de Fim", 11)
                Call zzzAdicionaColuna(glfGridLocalContabil, "LocalContabil", enuGridColumnType.GridText, "Local Contábil", 200)
                .MontaGrid()
            End With

            ' The principal organogram code is stored in a global so other code in the class can
            ' read it after load.
            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Clears the lotação code so no placement filter remains from a previous use of the
            ' form.
            glfCdLotacao = ""

            ' Sets the shared selection criteria. The upper date is the global reference date, and
            ' inIncluiDemitidos and inMostraSelecaoDemitidos are set to "S". Of the flags set
            ' here, four are "S" and two are "N".
            dadosSelecaoFuncionario.dtAte = glbDtRef
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            ' Keeps a form-level copy of the reference date, and the next step resets glbCdAtivo
            ' to 0 before any employee is chosen.
            glfDtRef = glbDtRef

            glbCdAtivo = 0

            sbbButtonBar.Buttons("Seleciona").Enabled = True
        Catch ex As Exception
            ' Any exception during setup goes to supTrataErro with the VB Err object; the
            ' remaining setup steps after the failing one are skipped.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the bond history grid for glbCdMatricula and glbSqContrato in three steps. First it
    ''' reads the admission and rescission dates; then it collapses payroll headers into bond
    ''' periods; finally it appends the pension fund history under a separator. If the first query
    ''' cannot be opened, the grid is left untouched.
    ''' </summary>
    Private Sub HistoricoVinculoMontaGrid()

        ' One recordset variable serves all three queries in turn; each use is closed in its own
        ' Finally before the variable is assigned the next query.
        Dim snpVinculoEmpregaticio As DAORecordset

        ' Dates are carried as text and reformatted with Format6 instead of being kept as Date
        ' values, so comparisons below are done on formatted strings.
        Dim glfDtCompetencia As String = ""
        Dim ctlcdVinculoEmpregaticio2 As String = ""
        Dim glfDtAdmissao As String = ""
        Dim glfDtRescisao As String = ""
        Dim glfVlInicial As String = ""
        Dim glfVinculoEmpregaticio As String = ""

        'Verifica se o funcionário já teve vinculo empregatício tipo
        ' Pessoal Selecionado
        If supCreateRecordset(" " & _
            "SELECT " & _
            "dtAdmissao" & _
            ",COALESCE(dtRescisao,'12/31/2999') AS dtRescisao " & _
            "FROM Funcionario " & _
            "WHERE CdMatricula = " & glbCdMatricula & " " & _
            "AND SqContrato = " & glbSqContrato & "", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVinculoEmpregaticio) = True Then

            'Vinculos Empregaticios
            Try
                ' COALESCE in the query turns a missing rescission into 12/31/2999, so for an
                ' active employee the rescission comparison below only matches a competence in
                ' December 2999.
                If snpVinculoEmpregaticio.EOF = False Then
                    glfDtAdmissao = snpVinculoEmpregaticio!dtAdmissao.Value
                    glfDtRescisao = snpVinculoEmpregaticio!dtRescisao.Value
                Else
                    ' With no Funcionario row, both dates default to 01/01/1900, and the day
                    ' substitution below then applies only to a competence in January 1900.
                    glfDtAdmissao = "01/01/1900"
                    glfDtRescisao = "01/01/1900"
                End If
            Finally
                ' Closed here because the same variable is reassigned by the next query.
                snpVinculoEmpregaticio.Close()
            End Try


            'DJW-1332
            If supCreateRecordset(" " +
                                  "SELECT " + vbNewLine +
                                  "	FFH.dtCompetencia" + vbNewLine +
                                  "	,FFH.cdVinculoEmpregaticio" + vbNewLine +
                                  "	,VE.dsVinculoEmpregaticio" + vbNewLine +
                                  "FROM FichaFinanceiraHeader FFH" + vbNewLine +
                                  "INNER JOIN VinculoEmpregaticio VE" + vbNewLine +
                                  "	ON (VE.cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio)" + vbNewLine +
                                  "WHERE FFH.cdMatricula = " & glbCdMatricula & vbNewLine +
                                  "	AND FFH.sqContrato = " & glbSqContrato & vbNewLine +
                                  "	AND FFH.tpRegistro = 0" + vbNewLine +
                                  "ORDER BY FFH.dtCompetencia DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVinculoEmpregaticio) = True Then

                ' The query returns only tpRegistro = 0 headers, newest competence first, so each
                ' bond period is met from its latest month back to its earliest.
                ctlcdVinculoEmpregaticio2 = ""

                Try
                    If snpVinculoEmpregaticio.EOF = False Then
                        ' Builds the display date from the competence. For example, competence
                        ' 01/03/2023 with admission 15/03/2023 gives 15/03/2023. The rescission
                        ' check runs after the admission check, so when both fall in the same
                        ' month the rescission day wins.
                        glfDtCompetencia = VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "dd/mm/yyyy", 0, 0)
                        If VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "yyyymm", 0, 0) = VB6Methods.Format6(glfDtAdmissao, "yyyymm", 0, 0) Then
                            glfDtCompetencia = Day(glfDtAdmissao) & "/" & VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "mm/yyyy", 0, 0)
                        End If
                        If VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "yyyymm", 0, 0) = VB6Methods.Format6(glfDtRescisao, "yyyymm", 0, 0) Then
                            glfDtCompetencia = Day(glfDtRescisao) & "/" & VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "mm/yyyy", 0, 0)
                        End If
                        ' Seeds the control code with the first row's code, so the loop does not
                        ' insert a row on its first pass.
                        ctlcdVinculoEmpregaticio2 = snpVinculoEmpregaticio!cdVinculoEmpregaticio.Value
                        glfVlInicial = VB6Methods.Format6(glfDtCompetencia, "dd/mm/yyyy", 0, 0)
                        glfVinculoEmpregaticio = snpVinculoEmpregaticio!cdVinculoEmpregaticio.Value & " - " & snpVinculoEmpregaticio!DsVinculoEmpregaticio.Value

                        ' Example with rows Mar/A, Feb/A, Jan/B, Dec/B. At Jan/B the code changes,
                        ' so a row is inserted with 01/02/2023 and A. The loop ends holding
                        ' 01/12/2022 and B, which the block after the loop inserts.
                        Do While (Not snpVinculoEmpregaticio.EOF)
                            With glfHistoricoVinculo.Dados
                                ' A code change means the pending values still belong to the
                                ' previous block and hold its oldest competence, which is that
                                ' period's start date.
                                If (ctlcdVinculoEmpregaticio2 <> snpVinculoEmpregaticio!cdVinculoEmpregaticio.Value) Then
                                    ctlcdVinculoEmpregaticio2 = snpVinculoEmpregaticio!cdVinculoEmpregaticio.Value
                                    .Insert()
                                    .FieldByName("DataInicial").AsString = glfVlInicial
                                    .FieldByName("Vinculo").AsString = glfVinculoEmpregaticio
                                End If

                                glfDtCompetencia = VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "dd/mm/yyyy", 0, 0)
                                If VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "yyyymm", 0, 0) = VB6Methods.Format6(glfDtAdmissao, "yyyymm", 0, 0) Then
                                    glfDtCompetencia = Day(glfDtAdmissao) & "/" & VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "mm/yyyy", 0, 0)
                                End If
                                If VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "yyyymm", 0, 0) = VB6Methods.Format6(glfDtRescisao, "yyyymm", 0, 0) Then
                                    glfDtCompetencia = Day(glfDtRescisao) & "/" & VB6Methods.Format6(snpVinculoEmpregaticio!DtCompetencia.Value, "mm/yyyy", 0, 0)
                                End If

                            End With

                            ' The pending values are overwritten on every row, so at any block
                            ' change they carry the earliest month seen for the block that just
                            ' ended.
                            glfVlInicial = VB6Methods.Format6(glfDtCompetencia, "dd/mm/yyyy", 0, 0)
                            glfVinculoEmpregaticio = snpVinculoEmpregaticio!cdVinculoEmpregaticio.Value & " - " & snpVinculoEmpregaticio!DsVinculoEmpregaticio.Value
                            snpVinculoEmpregaticio.MoveNext()
                        Loop
                    End If

                    ' Writes the last pending block, which the loop never flushes. This also runs
                    ' when the query returned no rows, and then the inserted row carries empty
                    ' strings.
                    With glfHistoricoVinculo.Dados
                        .Insert()
                        .FieldByName("DataInicial").AsString = glfVlInicial
                        .FieldByName("Vinculo").AsString = glfVinculoEmpregaticio
                    End With
                Finally
                    ' Closed before the variable is reused for the pension fund query.
                    snpVinculoEmpregaticio.Close()
                End Try


                'HISTÓRICO FUNDO DE PREVIDÊNCIA PRIVADA
                glfHistoricoVinculo.Atualiza()
                ' Only rows with cdFundoPrevidencia > 0 are read, newest start date first.
                If supCreateRecordset(" " +
                                      "SELECT * " + vbNewLine +
                                      "FROM HistoricoFundoPrevidencia " + vbNewLine +
                                      "WHERE CdMatricula = " & glbCdMatricula & vbNewLine +
                                      "    AND sqContrato = " & glbSqContrato & vbNewLine +
                                      "    AND cdFundoPrevidencia > 0 " + vbNewLine +
                                      "ORDER BY dtInicio DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpVinculoEmpregaticio) = True Then

                    Try
                        If snpVinculoEmpregaticio.EOF = False Then

                            glbItemSelect = " "
                            With glfHistoricoVinculo.Dados
                                ' A blank row followed by a header row separates the fund history
                                ' from the bond periods already in the grid.
                                .Insert()
                                .FieldByName("DataInicial").AsString = ""
                                .FieldByName("Vinculo").AsString = ""
                            End With

                            With glfHistoricoVinculo.Dados
                                .Insert()
                                .FieldByName("DataInicial").AsString = ""
                                .FieldByName("Vinculo").AsString = "**** Fundo de Previdência ****"
                            End With

                            ' Each fund period becomes one grid row, with its start date and the
                            ' fund description.
                            Do While (Not snpVinculoEmpregaticio.EOF)

                                If snpVinculoEmpregaticio!cdFundoPrevidencia.Value > 0 Then

                                    ' Runs one description lookup per history row, using the
                                    ' snpHistorico recordset, which is separate from the history
                                    ' recordset still being read.
                                    If supCreateRecordset(" " +
                                                          "SELECT " + vbNewLine +
                                                          "    dsFundoPrevidencia " + vbNewLine +
                                                          "FROM TipoFundoPrevidencia " + vbNewLine +
                                                          "WHERE cdFundoPrevidencia = " & CLng(snpVinculoEmpregaticio!cdFundoPrevidencia.Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpHistorico) = True Then

                                        Try
                                            If snpHistorico.EOF = False Then
                                                glfDsFundoPrevidencia = snpHistorico!dsFundoPrevidencia.Value
                                            Else
                                                ' A code with no matching TipoFundoPrevidencia row
                                                ' is shown as "Não informado!" instead of stopping
                                                ' the loop.
                                                glfDsFundoPrevidencia = "Não informado!"
                                            End If
                                        Finally
                                            snpHistorico.Close()
                                        End Try
                                    Else
                                        ' If the lookup cannot be opened, the method returns at
                                        ' once. The outer Finally still closes the fund recordset,
                                        ' but the rows already inserted get no final Atualiza.
                                        Exit Sub
                                    End If
                                Else
                                    glfDsFundoPrevidencia = "INSS"
                                End If

                                With glfHistoricoVinculo.Dados
                                    .Insert()
                                    ' dtInicio is assigned straight from the recordset without
                                    ' Format6, so its text form comes from the value conversion,
                                    ' not from the dd/mm/yyyy pattern used for the bond rows.
                                    .FieldByName("DataInicial").AsString = snpVinculoEmpregaticio!dtInicio.Value
                                    .FieldByName("Vinculo").AsString = glfDsFundoPrevidencia
                                End With

                                snpVinculoEmpregaticio.MoveNext()

                            Loop

                            ' Refreshes the grid a second time, only when fund rows were added;
                            ' otherwise the refresh after the bond rows is the last one.
                            glfHistoricoVinculo.Atualiza()

                        End If
                    Finally
                        ' Releases the fund history recordset on every path, including the early
                        ' return.
                        snpVinculoEmpregaticio.Close()
                    End Try
                End If

            End If
        End If

    End Sub

#End Region


End Class
