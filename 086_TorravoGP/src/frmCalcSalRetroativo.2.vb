' Handles the toolbar's clear and print actions on the retroactive salary calculation form, and
' builds that report from stored calculation data. Printing first sets the employee-selection
' options, then confirms with the user, then calls MontaRelatorioCalculoRetroativo. That method
' takes the competence date from the shared dadosSelecaoFuncionario. It loads the employee
' container first, then derives the salary-band, pay-item and instalment containers from it. All
' four containers are handed to one report object along with header variables.
Imports SULibrary.clsBDin
Imports VBLibrary
Imports SULibrary

Partial Public Class frmCalcSalRetroativo
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Option buttons choose the calculation type (band, pay item, or both); the Resumo labels and
    ''' grid show the summary of the selected calculation.
    ''' </summary>
    Public WithEvents optTipoCalculoFaixaEVerba As SUControls.SUOptionButton
    Public WithEvents optTipoCalculoVerba As SUControls.SUOptionButton
    Public WithEvents optTipoCalculoFaixa As SUControls.SUOptionButton
    Public WithEvents lblDataCompetencia As SUControls.SULabel
    Public WithEvents lblModalidadeCalculoResumo As SUControls.SULabel
    Public WithEvents SuLabel22 As SUControls.SULabel
    Public WithEvents SuLabel25 As SUControls.SULabel
    Public WithEvents SuLabel26 As SUControls.SULabel
    Public WithEvents lblDataExecucao As SUControls.SULabel
    Public WithEvents lblInicioResumo As SUControls.SULabel
    Public WithEvents lblFaixaResumo As SUControls.SULabel
    Public WithEvents lblGrupoResumo As SUControls.SULabel
    Public WithEvents lblEstruturaResumo As SUControls.SULabel
    Public WithEvents lblDataAdmissaoResumo As SUControls.SULabel
    Public WithEvents lblCargoResumo As SUControls.SULabel
    Public WithEvents SuLabel7 As SUControls.SULabel
    Public WithEvents SuLabel8 As SUControls.SULabel
    Public WithEvents SuLabel9 As SUControls.SULabel
    Public WithEvents SuLabel10 As SUControls.SULabel
    Public WithEvents SuLabel11 As SUControls.SULabel
    Public WithEvents SuLabel12 As SUControls.SULabel
    Public WithEvents SuLabel13 As SUControls.SULabel
    Public WithEvents lblValorResumo As SUControls.SULabel
    Public WithEvents lblVerbaExercicioAnteriorResumo As SUControls.SULabel
    Public WithEvents lblFormaPagamentoResumo As SUControls.SULabel
    Public WithEvents SuLabel3 As SUControls.SULabel
    Public WithEvents SuLabel4 As SUControls.SULabel
    Public WithEvents SuLabel5 As SUControls.SULabel
    Public WithEvents lblVerbaExercicioAtualResumo As SUControls.SULabel
    Public WithEvents lblValorTotalResumo As SUControls.SULabel
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents lblTotalParcelasPagasResumo As SUControls.SULabel
    Public WithEvents SuLabel14 As SUControls.SULabel
    Public WithEvents lblTotalParcelasResumo As SUControls.SULabel
    Public WithEvents SuLabel2 As SUControls.SULabel
    Public WithEvents grdParcelasResumo As SUControls.SUGrid
    Public WithEvents lblValorASerPagoResumo As SUControls.SULabel
    Public WithEvents SuLabel15 As SUControls.SULabel
    Public WithEvents lblValorPagoResumo As SUControls.SULabel
    Public WithEvents SuLabel6 As SUControls.SULabel

    ''' <summary>
    ''' Employee selector whose Matricula and Contrato feed the retroactive-calculation check when
    ''' printing.
    ''' </summary>
    Private WithEvents selecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Errors from clearing are routed to supTrataErro instead of propagating to the button bar.
    ''' </summary>
    Private Sub SbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            LimparForm()
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub SbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try
            Dim dataCalculoRetronativo As String

            ' These flags shape the selection screen: dismissed employees are included but their
            ' selection option is hidden, other screens and the from/to date fields are hidden,
            ' and the role field is shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            ' If a retroactive calculation is confirmed for the selected employee and contract,
            ' the value left in dataCalculoRetronativo becomes the selection start date and no
            ' selection screen opens; otherwise the user picks through frmSeleciona.
            If (CalculoRetroativoConfirmado(selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, dataCalculoRetronativo)) Then
                dadosSelecaoFuncionario.dtDe = dataCalculoRetronativo
            Else
                frmSeleciona.Show(dadosSelecaoFuncionario)
            End If

            ' Answering No stops here, before the selection flags below are changed and before any
            ' report is built.
            If supFMsgBox("Deseja imprimir o relatório do cálculo de salário retroativo?", MB_YESNO + MB_ICONQUESTION) = MB_IDNO Then
                Exit Sub
            End If

            ' DEFINE QUE A SELEÇÃO DE FUNCIONARIO RETORNARA O DIRECIONAMENTO, FUNÇÂO E NÂO RETORNA OS DEMITIDOS
            dadosSelecaoFuncionario.inFuncao = 0
            dadosSelecaoFuncionario.inDemitidosMes = -1

            MontaRelatorioCalculoRetroativo()
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub MontaRelatorioCalculoRetroativo()

        Try

            ' The three containers created here are replaced by what the Buscar functions return;
            ' contFuncionarios feeds the other three lookups.
            Dim contFuncionarios As SULibrary.clsContainer = New clsContainer()
            Dim contFaixaSalarial As SULibrary.clsContainer = New clsContainer()
            Dim contVerbas As SULibrary.clsContainer = New clsContainer()
            Dim contParcelas As SULibrary.clsContainer = New clsContainer()
            Dim caminhoRelatorio As String = ""
            Dim dataCompetencia As String
            ' dtDe is the competence date set during printing, either from the confirmed
            ' calculation or from the selection screen.
            Dim dataCompetenciaVariavel As DateTime = dadosSelecaoFuncionario.dtDe

            Dim relatorio As New clsRelatorioDesenvolvimento()
            relatorio.AgrupaContainers = True

            ' Any non-zero inAnalitico selects the analytical layout; zero selects the synthetic
            ' one. The same test later sets the tipoRelatorio variable, so file and variable
            ' always agree.
            If (dadosSelecaoFuncionario.inAnalitico <> 0) Then
                caminhoRelatorio = ObterCaminhoRelatorioCalculoRetroativo("ANALITICO")
            Else
                caminhoRelatorio = ObterCaminhoRelatorioCalculoRetroativo("SINTETICO")
            End If

            ' When Dir6 finds no file at the layout path, the user is shown that path and the
            ' report is not built.
            If VB6Methods.Dir6(caminhoRelatorio, FileAttribute.Normal) = vbNullString Then
                supSMsgBox("Relatório não encontrado. Verifique se o arquivo se encontra em " & caminhoRelatorio, vbExclamation)
                Exit Sub
            End If

            ' The date is normalised to month/01/year before querying; see FormatarDataReferencia.
            dataCompetencia = FormatarDataReferencia(dataCompetenciaVariavel)
            contFuncionarios = BuscarCalculoRetroativo(dataCompetencia)

            If (contFuncionarios.Count = 0) Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                Exit Sub
            End If

            ' Rewinding before the derived lookups means each of them receives the employee
            ' container positioned at its first row.
            contFuncionarios.MoveFirst()
            contFuncionarios.Name = "Funcionarios"

            contFaixaSalarial = BuscarDadosFaixaSalarial(contFuncionarios)
            contFaixaSalarial.Name = "FaixasSal"

            contVerbas = BuscarDadosVerbas(contFuncionarios)
            contVerbas.Name = "Verbas"

            contParcelas = BuscarDadosParcelas(contFuncionarios)
            contParcelas.Name = "Parcelamento"

            If (Not dadosSelecaoFuncionario.inAnalitico AndAlso contVerbas.Count = 0) Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                Exit Sub
            End If


            ' The keys given here are the names the report layout uses to find each data set.
            relatorio.AdicionaContainer("FUNCIONARIO", contFuncionarios)
            relatorio.AdicionaContainer("FAIXASALARIAL", contFaixaSalarial)
            relatorio.AdicionaContainer("VERBASCALCULADAS", contVerbas)
            relatorio.AdicionaContainer("PARCELAMENTO", contParcelas)

            relatorio.ConfiguraVariavel("dataCompetencia", dataCompetencia)

            If (dadosSelecaoFuncionario.inAnalitico <> 0) Then
                relatorio.ConfiguraVariavel("tipoRelatorio", "ANALITICO")
            Else : relatorio.ConfiguraVariavel("tipoRelatorio", "SINTETICO")
            End If

            relatorio.ConfiguraVariavel("nomeEmpresa", glbNomeEmpresa)
            relatorio.ConfiguraVariavel("logo", LogotipoLer)
            relatorio.CaminhoRelatorio = caminhoRelatorio

            relatorio.MostraRelatorio()

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        Finally
            ' Runs on success, error or early exit, so the cursor never stays in a busy state
            ' after this method.
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Walks from the container's current row to EOF and fills OrganogramaLotacao from
    ''' LeituraLotacaoLocal for each row's CdLocal. It does not rewind first, so rows before the
    ''' current position are left unchanged.
    ''' </summary>
    Private Function BuscarLotacaoFuncionario(ByVal locDadosCalculo As SULibrary.clsContainer) As SULibrary.clsContainer

        While Not (locDadosCalculo.EOF)
            locDadosCalculo.Fields("OrganogramaLotacao").AsString = LeituraLotacaoLocal(locDadosCalculo.Fields("CdLocal").AsString)
            locDadosCalculo.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Builds a first-of-month reference as month/01/year. A 5-character input such as "12024"
    ''' gives month "1" and year "2024", so the result is "1/01/2024". Any other input is read as
    ''' dd/mm/yyyy, so "15/03/2024" gives "03/01/2024". Mid past the end returns just the remaining
    ''' characters.
    ''' </summary>
    Private Function FormatarDataReferencia(ByVal DataReferencia As String) As String

        Dim mes As String = ""
        Dim ano As String = ""

        If (VB6Methods.Len6(DataReferencia) = 5) Then
            mes = Mid(DataReferencia, 1, 1)
            ano = Mid(DataReferencia, 2, 6)
        Else
            mes = Mid(DataReferencia, 4, 2)
            ano = Mid(DataReferencia, 7, 9)
        End If

        Return mes & "/" & "01/" & ano

    End Function

    ''' <summary>
    ''' Rewinds the source and appends one target row for each source row, copying Cdverba, DsVerba
    ''' and VlTotalVerba as strings. Rows with the same pay item are added separately, not summed.
    ''' The returned container is the same one passed in.
    ''' </summary>
    Private Function InserirDadosNoConteinerTotaisVerbas(ByVal locContainerAux As SULibrary.clsContainer, ByVal locContainerTotaisVerbas As SULibrary.clsContainer) As SULibrary.clsContainer

        locContainerAux.MoveFirst()

        While Not (locContainerAux.EOF)

            locContainerTotaisVerbas.Insert()
            locContainerTotaisVerbas.Fields("Cdverba").AsString = locContainerAux.Fields("Cdverba").AsString
            locContainerTotaisVerbas.Fields("DsVerba").AsString = locContainerAux.Fields("DsVerba").AsString
            locContainerTotaisVerbas.Fields("VlTotalVerba").AsString = locContainerAux.Fields("VlTotalVerba").AsString

            locContainerAux.MoveNext()
        End While

        Return locContainerTotaisVerbas

    End Function

End Class
