' Prints a text report, one section per supplier, for the UGs selected in glfRazaoCredor. A single
' query lists the suppliers, and each row sets a movement filter, fetches a values summary and, if
' there was movement, prints the detail and bank order sections. The header is built from the
' form's period, state, prefecture, margin and footer settings. The report must be started with
' supInicializaRelatorio before any line is printed and closed with supFinalizaRelatorio in the
' Finally block.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.clsMenssagemMeioAmbiente
Imports SULibrary.modSUPRINT
Imports SULibrary.mdDefinicoesRelatorios
Imports SULibrary.clsConfiguracaoRelatorio
Imports VBLibrary.ctlGridLinFlex
Imports SULibrary.Evento
Imports VBLibrary.Consts
Imports VBLibrary.Funcoes
Imports VBLibrary.Constantes
Imports SULibrary.Consts
Imports GARMETIX.Financeira.Dominio.Entidade
Imports GARMETIX.Financeira.Aplicacao.Interface
Imports GARMETIX.Financeira.CP.Dominio.Entidade
Imports GARMETIX.Financeira.CP.Aplicacao.Interface
Imports GARMETIX.Financeira.PL.Aplicacao.Interface


Partial Public Class frmRazaoCredor
    Inherits SUControls.SUForm


#Region "Impressao"
    Private Sub ImprimeFornecedores()

        Dim FoiImpresso As Boolean
        Dim NomeRel As String
        ' Val turns an empty or non-numeric UG box into 0, and "12a" into 12, so CInt never fails
        ' here.
        Dim coluna As Integer = CInt(Val(mskcdUG.Text))
        Dim clsDados As clsContainer
        Dim locRd As VBLibrary.DAORecordset = Nothing
        Dim locImprimiuRelatorio As Boolean = False

        Dim locUGsCentralizadas As String = glfRazaoCredor.ObterUGsSelecionadaEmTela()
        Dim locTipoSelecao As Boolean = SelecionouUGCentralizadaDescentralizada(locUGsCentralizadas)

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Cleared before the query so a list from an earlier run does not carry over.
            glfListaUGsCentralizadas = ""

            If Not supConsultaSQL(ObterSQLSelecaoFornecedores(locUGsCentralizadas, locTipoSelecao), ENABLE_ODBC, glbDataBaseCPODBC, locRd) Then Exit Sub
            If (locRd.EOF) Then
                supSMsgBox(M1950, vbInformation)
                locRd.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Adds the SR tag, which drops the footer, only when the footer option is "N".
            NomeRel = "<@ " & glbnmEstado & "@><@ " & fugRetornaDescricaoPeriodo(CDate(mskdtInicial.Text), CDate(mskdtFinal.Text)) & "@><@ " & glbnmPrefeitura & "@><MS:" & Format(locnrMargemSuperior, "00") & "><ME:" & Format(locnrMargemEsquerda, "00") & "><1/6>" & IIf(locidImprimeRodape = "N", "<SR>", "")

            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, coluna, enuTipoSaidaRelatorio.enuTexto, NomeRel) Then Exit Sub

            If Not supInicializaRelatorio(loccdRelatorio, NomeRel) Then Exit Sub
            ' Set only after initialization succeeds, so the Finally block finalizes only a report
            ' that was actually started.
            locImprimiuRelatorio = True

            Do While Not locRd.EOF
                ' Cancelling or any Exit Sub below still runs the Finally block, which closes the
                ' recordset and ends the report.
                If glbRelatorioCancelado Then Exit Sub
                MontarFiltroMovtoCredor(locUGsCentralizadas, locTipoSelecao, locRd("TipoConsulta").Value, locRd("cdUnidadeGestora").Value, locRd("cdFornecedor").Value, locRd("idTipoFornecedor").Value, locRd("nrCGCCPF").Value)

                clsDados = ObterDadosResumoValores(FoiImpresso)
                ' A supplier's lines are skipped only when it had no movement, FunImprimirTodos is
                ' true and the no-movement checkbox is checked.
                If FoiImpresso Or Not FunImprimirTodos() _
                    Or chkCredorSemMovto.Value = vbUnchecked Then

                    ' Monta as linhas em branco para poder preencher depois do ResumoOrdemBancaria
                    MontaLinhasImpressao(clsDados, locRd)

                    ' Imprime resumo ordem bancária
                    ResumoOrdemBancaria()
                    supImprimeLinha(locLinha)
                    If FoiImpresso Then
                        ' A False result stops the whole report, not just this supplier.
                        If Not ImprimeMovimento() Then Exit Sub
                        MovimentoOrdemBancaria()
                    End If
                    supImprimeLinha(locLinha)
                End If

                locRd.MoveNext()
            Loop

            ' The closing comment prints only when no additional information was printed for the
            ' report.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, CDate(mskdtInicial.Text), CDate(mskdtFinal.Text)) Then
                ImprimeComentarioFinal()
            End If

            ImprimeRodapeRelatorioRel()

        Finally
            If Not locRd Is Nothing Then locRd.Close()
            If locImprimiuRelatorio Then Call supFinalizaRelatorio()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

#End Region

End Class
