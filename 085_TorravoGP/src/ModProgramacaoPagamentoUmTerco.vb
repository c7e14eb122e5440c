' Checks input for scheduling the month in which the one-third vacation payment is made, loads the
' schedule rows through the DAO and saves the user's edits. ConsultarParametrizacao parses
' day/month/year strings, turns the registration and contract into numbers and queries the DAO. It
' then marks as non-editable each row whose payment month falls before the payroll month.
' GravarParametrizacao first deletes the vacation calculation once for each employee in the list.
' It then inserts or updates each changed row that has a payment date, and deletes each row
' without one. Every DAO write passes the same table-name string.
Imports DAO = GP.DAO
Imports Model = GP.Dominio
Imports GP.Dominio
Imports GP.Dominio.Enums
Imports VBLibrary.VB6Methods

Public Module ModProgramacaoPagamentoUmTerco

#Region "Constantes"
    Private Const mensagemConteudoObrigatorio As String = "Está conteúdo é obrigatório."
    Private Const mensagemDataInvalida As String = "A data informada não é válida."
#End Region

#Region "Validação"

    ''' <summary>
    ''' Sets mensagem to the closed-payroll error text when the calculation is closed and to an
    ''' empty string otherwise, so callers can show mensagem without checking the result first.
    ''' </summary>
    Public Function VerificarCalculoCompetenciaEstarFechado(ByRef mensagem As String) As Boolean
        Dim mensagemRetornoCalculoFechadoErro As String = "O cálculo da folha está fechado, não é permitido alterações."
        Dim calculoFechado As Boolean = VerificaCalculoFechado(0, 9)
        mensagem = If(calculoFechado, mensagemRetornoCalculoFechadoErro, String.Empty)
        Return calculoFechado
    End Function


    Public Function ValidarDatasInicioFim(dtInicio As String, dtFim As String, ByRef mensagemErro As String) As Boolean
        Dim mensagemRetornoValidacao As String = "A 'Data Fim de Concessão', deve ser maior ou igual a 'Data Início de Concessão'."

        ' A blank date on either side counts as valid here; required-field checks are left to
        ' validarCampoData. Or does not short-circuit, so both strings are tested.
        If String.IsNullOrWhiteSpace(dtInicio) Or String.IsNullOrWhiteSpace(dtFim) Then
            Return True
        End If

        Dim dataInicio As DateTime = FormatarDataPorCultura(dtInicio, IndicardorFormatoData.PT_BR)
        Dim datafim As DateTime = FormatarDataPorCultura(dtFim, IndicardorFormatoData.PT_BR)

        ' Equal dates pass, so a single-day concession is accepted.
        If dataInicio > datafim Then
            mensagemErro = mensagemRetornoValidacao
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the date by the position of its slash-separated parts rather than by culture rules.
    ''' PT_BR reads day/month/year, EN_US reads month/day/year, and the year is always the third
    ''' part. Fewer than three parts, non-numeric parts or an impossible day or month throw an
    ''' exception instead of returning a value.
    ''' </summary>
    Private Function FormatarDataPorCultura(dataReferencia As Object, cultura As IndicardorFormatoData) As DateTime
        Dim dia As Integer
        Dim mes As Integer
        Dim ano As Integer

        Dim indexAno As Integer = 2
        Dim valoresData As String() = dataReferencia.ToString().Split("/")
        Dim indexDia As Integer
        Dim indexMes As Integer

        If cultura = IndicardorFormatoData.EN_US Then
            indexDia = 1
            indexMes = 0
        Else
            indexDia = 0
            indexMes = 1
        End If

        dia = CInt(valoresData(indexDia))
        mes = CInt(valoresData(indexMes))
        ano = CInt(valoresData(indexAno))

        Return New DateTime(ano, mes, dia)
    End Function

#End Region

#Region "Parametrizar Programação"


    ''' <summary>
    ''' All three dates must be day/month/year strings. dtFolha is used only to decide which rows
    ''' stay editable. A blank registration or contract is passed to the DAO as 0.
    ''' </summary>
    Public Function ConsultarParametrizacao(programacaoDAO As DAO.ProgamacaoPagamentoUmTercoFeriasDAO, dtInicio As String, dtFim As String, dtFolha As String, cdMatricula As String, sqContrato As String) As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)
        Dim programacaoLista As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel) = New List(Of ProgamacaoPagamentoUmTercoFeriasViewModel)()

        Dim periodoDataInicio As DateTime = FormatarDataPorCultura(dtInicio, IndicardorFormatoData.PT_BR)
        Dim periodoDataFim As DateTime = FormatarDataPorCultura(dtFim, IndicardorFormatoData.PT_BR)
        Dim cultureDataFolha As DateTime = FormatarDataPorCultura(dtFolha, IndicardorFormatoData.PT_BR)
        Dim matricula As Integer = If(String.IsNullOrEmpty(cdMatricula), 0, ObterMatricula(cdMatricula))
        Dim contrato As Short = If(String.IsNullOrEmpty(sqContrato), 0, CType(sqContrato, Short))

        Dim programacaoPagamentoUmTercoFerias As IEnumerable(Of ProgamacaoPagamentoUmTercoFeriasViewModel) = programacaoDAO.ObterInformacoesParaParametrizacao(periodoDataInicio, periodoDataFim, matricula, contrato)
        ' A Nothing result from the DAO yields an empty list rather than Nothing.
        If Not IsNothing(programacaoPagamentoUmTercoFerias) Then
            programacaoLista = programacaoPagamentoUmTercoFerias.ToList
            For Each programacao In programacaoLista
                DesabilitarEdicacaoDataPagamento(programacao, cultureDataFolha)
            Next
        End If

        Return programacaoLista
    End Function

    ''' <summary>
    ''' A row with no payment date (DateTime.MinValue) stays editable. Otherwise it is locked only
    ''' when its year/month comes before the payroll's year/month. With a payroll in month 5 of year
    ''' Y, a payment in month 4 of Y is locked, month 5 of Y stays open, and any month of a later
    ''' year stays open.
    ''' </summary>
    Private Sub DesabilitarEdicacaoDataPagamento(ByRef programacao As ProgamacaoPagamentoUmTercoFeriasViewModel, dataFolha As DateTime)

        If programacao.DtPagamento = DateTime.MinValue Then
            Return
        End If

        ' Only year and month are compared, so the day of either date never matters.
        If (programacao.DtPagamento.Year > dataFolha.Year Or (programacao.DtPagamento.Month >= dataFolha.Month And programacao.DtPagamento.Year = dataFolha.Year)) Then
            Return
        End If

        programacao.DesabilitarDataPagamento = True
    End Sub

    ''' <summary>
    ''' The blank check comes first so it gets its own message. IsDate then accepts any text the
    ''' current culture can read as a date.
    ''' </summary>
    Public Function validarCampoData(valorCampo As String, ByRef mensagem As String) As Boolean

        If String.IsNullOrWhiteSpace(valorCampo) Then
            mensagem = mensagemConteudoObrigatorio
            Return False
        End If

        If Not IsDate(valorCampo) Then
            mensagem = mensagemDataInvalida
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Joins the text before and after the first hyphen, so "123-4" gives 1234. Text without a
    ''' hyphen throws, and any part after a second hyphen is dropped.
    ''' </summary>
    Public Function ObterMatricula(cdMatricula As String) As Integer
        Dim arrayMatricula As String() = cdMatricula.Split("-")
        Return CType(arrayMatricula(0) + arrayMatricula(1), Integer)
    End Function

    ''' <summary>
    ''' Moves the field to day 1 of its month, then compares both values as year/month text.
    ''' Zero-padded year/month text sorts in calendar order. The result is False only when the
    ''' field's month is earlier than the system month.
    ''' </summary>
    Public Function ValidarDatapagamento(dataCampo As String, dataSistema As String) As Boolean

        Dim dtCampo As String = "01/" + Format6(dataCampo, "mm/yyyy")
        Dim dtsistema As String = Format6(dataSistema, "yyyy/mm")


        If Format6(dtCampo, "yyyy/mm") < dtsistema Then
            Return False
        End If
        Return True
    End Function

    Public Sub GravarParametrizacao(programacaoDAO As DAO.ProgamacaoPagamentoUmTercoFeriasDAO, programacaoLista As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel), dataFolha As String)
        ' Rows with a date are saved only when RegistroAlterado is set. Rows without a date are
        ' deleted whether or not they changed.
        Dim viewModelAdicionar As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel) = programacaoLista.Where(Function(x) x.RegistroAlterado And x.DtPagamento <> DateTime.MinValue).ToList()
        Dim viewModelExcluir As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel) = programacaoLista.Where(Function(x) x.DtPagamento = DateTime.MinValue).ToList()
        ' Runs before any insert, update or delete. It covers every employee in the list,
        ' including employees whose rows are unchanged.
        DeletarFichaFinanceira(programacaoLista, dataFolha)

        For Each programacao In viewModelAdicionar
            ' Keeps only year and month by moving the date to day 1. This also changes the
            ' caller's view model.
            programacao.DtPagamento = New Date(programacao.DtPagamento.Year, programacao.DtPagamento.Month, 1)
            ' Id 0 marks a row not yet stored, so it is inserted; any other Id is updated.
            If programacao.Id = 0 Then
                InserirNovaParametrizacao(programacaoDAO, programacao)
            Else
                UpdateProgramacao(programacaoDAO, programacao)
            End If
        Next

        For Each programacao In viewModelExcluir
            DeletarProgramacao(programacaoDAO, programacao)
        Next
    End Sub

    Public Sub InserirNovaParametrizacao(programacaoDAO As DAO.ProgamacaoPagamentoUmTercoFeriasDAO, viewModel As ProgamacaoPagamentoUmTercoFeriasViewModel)
        Dim model As ProgamacaoPagamentoUmTercoFeriasModel = ConverterViewModelEmModel(viewModel)
        programacaoDAO.Incluir(model, "PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS")
    End Sub


    Private Sub UpdateProgramacao(programacaoDAO As DAO.ProgamacaoPagamentoUmTercoFeriasDAO, viewModel As ProgamacaoPagamentoUmTercoFeriasViewModel)
        Dim model As ProgamacaoPagamentoUmTercoFeriasModel = ConverterViewModelEmModel(viewModel)
        programacaoDAO.Alterar(model, "PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS")
    End Sub

    Public Sub DeletarProgramacao(programacaoDAO As DAO.ProgamacaoPagamentoUmTercoFeriasDAO, viewModel As ProgamacaoPagamentoUmTercoFeriasViewModel)
        Dim model As ProgamacaoPagamentoUmTercoFeriasModel = ConverterViewModelEmModel(viewModel)
        programacaoDAO.Excluir(model, "PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS")
    End Sub

    ''' <summary>
    ''' Copies only the seven persisted fields. CdPessoa and the screen flags RegistroAlterado and
    ''' DesabilitarDataPagamento are not carried over.
    ''' </summary>
    Private Function ConverterViewModelEmModel(viewModel As ProgamacaoPagamentoUmTercoFeriasViewModel) As ProgamacaoPagamentoUmTercoFeriasModel
        Return New ProgamacaoPagamentoUmTercoFeriasModel() With {
            .Id = viewModel.Id,
            .NrPeriodo = viewModel.NrPeriodo,
            .SqContrato = viewModel.SqContrato,
            .CdMatricula = viewModel.CdMatricula,
            .DtInicioConcessao = viewModel.DtInicioConcessao,
            .DtInicioPeriodo = viewModel.DtInicioPeriodo,
            .DtPagamento = viewModel.DtPagamento
        }
    End Function

    Private Sub DeletarFichaFinanceira(programacaoLista As List(Of ProgamacaoPagamentoUmTercoFeriasViewModel), dataFolha As String)
        ' Key fields give the anonymous type value equality, so each distinct registration,
        ' contract and person combination forms one group and gets one deletion.
        Dim funcionariosAgrupados = programacaoLista.GroupBy(Function(p) New With {Key p.CdMatricula, Key p.SqContrato, Key p.CdPessoa}).ToList()

        For Each programacao In funcionariosAgrupados
            DeletarFichaFinanceiraFuncionario(programacao.Key.CdPessoa, programacao.Key.CdMatricula, programacao.Key.SqContrato, dataFolha)
        Next
    End Sub

    Private Sub DeletarFichaFinanceiraFuncionario(cdPessoas As Integer, cdMatricula As String, sqContrato As String, dataFolha As String)
        ' Only the person, registration, contract and payroll date vary between calls; every other
        ' argument is the same for each employee.
        DeletaCalculoMatricula(cdPessoas, cdMatricula, sqContrato, dataFolha, TipoCalculo.Ferias, 1, False, False, False, 0, True, 0)
    End Sub
#End Region

End Module
