' Produces the Anexo 13 balance sheet (Balanço Financeiro) as a PDF. The public function validates
' the period, loads balance rows into a clsContainer through sugBuscaDadosBalancoFinanceiro, fills
' the module-global report glfRel from an .mrt template, and exports it. Private helpers read
' report configuration and the logo path from the database, choose the divisor and number format,
' describe the period, and warn when management units have not closed the year. Other helpers post
' conversion-adjustment lines into the balance container, convert values by the module's average
' or closing rate, and copy destination-group totals into an XML container at fixed row positions.
' Globals such as glbSQL and the database handles carry shared state between these calls.
Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports VBLibrary
Imports SUControls

Imports System.Drawing.Printing

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Imports System.Windows.Forms
Imports VisualBasic6_Support

Partial Public Module modAnexo13

    ''' <summary>
    ''' Only shows information messages and returns nothing, so the caller carries on whatever it
    ''' finds. Checks run only when the final month is 12 and the unit code is 9000 or above.
    ''' </summary>
    Private Sub subValidaEncerramento(parUG As String, parMesInicial As Short, parMesFinal As Short, parTipoGeracao As enuAnexosTipoGeracao)

        Dim oRs As DAORecordset = Nothing
        Dim oRsMes As DAORecordset
        Dim locExercicioEncerrado As Boolean = False

        ' Any final month other than 12 skips every check; for example, a January to November
        ' report produces no warning at all.
        If Val(parMesFinal) = 12 Then
            locExercicioEncerrado = fugExercicioEncerradoUG(parUG)

            ' Codes below 9000 are ignored. At 9000 or above, a unit whose own exercise is not
            ' closed gets the first warning, except under XML generation, which falls through to
            ' the per-unit branch instead.
            If Val(parUG) >= 9000 Then
                If locExercicioEncerrado = False And Not parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                    supSMsgBox("Poderá ocorrer diferença no relatório, há Unidades Gestoras que não efetuaram o encerramento de balanço.", vbInformation)
                Else
                    ' Reached when the exercise is closed or the generation is XML; only code 9999
                    ' goes on to check each decentralised unit.
                    If Val(parUG) = 9999 Then

                        glbSQL = "SELECT cdUnidadeGestora, idFormaContabilizacao"
                        glbSQL = glbSQL & " FROM UnidadeGestora"
                        ' Candidates are units below 8000 whose accounting-form id is above 1,
                        ' ordered by code so that any messages follow unit order.
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora < 8000 AND idFormaContabilizacao > 1"
                        If parUG = "9998" Then
                            glbSQL = glbSQL & " AND idTipoInstituicao IN (1,2,7)"
                        End If
                        glbSQL = glbSQL & " ORDER BY cdUnidadeGestora"
                        ' When a query fails, the mouse pointer is reset and the sub leaves
                        ' without showing any warning.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura,
                                                  enuPlataforma.eSQLServer, oRs) Then Screen6.MousePointer = 1 : Exit Sub

                        ' For each candidate unit, reads the lock flag of month 13 from
                        ' MovimentoBloqueado.
                        Do While Not oRs.EOF
                            glbSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado "
                            glbSQL = glbSQL & " WHERE dtMesMovimento = 13 AND cdUnidadeGestora = " & oRs("cdUnidadeGestora").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura,
                                                      enuPlataforma.eSQLServer, oRsMes) Then Screen6.MousePointer = 1 : Exit Sub

                            If Not oRsMes.EOF Then
                                ' Warns when the unit's month-13 flag disagrees with the closing
                                ' state read earlier: flag 0 while closed, or flag 1 while not
                                ' closed. For example, closed = True and a unit with flag 0 shows
                                ' the message. A unit with no month-13 row is skipped, and the
                                ' message can appear once for each unit that does not match.
                                If (oRsMes("idMesBloqueado").Value = 0 And locExercicioEncerrado) Or (oRsMes("idMesBloqueado").Value = 1 And locExercicioEncerrado = False) Then
                                    supSMsgBox("Poderá ocorrer diferença no relatório, há Unidades Gestoras Descentralizadas/Autônomas que não efetuaram o encerramento de balanço.", vbInformation)
                                End If
                            End If
                            ' Closed on every pass because oRsMes is reassigned for each unit.
                            oRsMes.Close()

                            oRs.MoveNext()
                        Loop

                        oRs.Close()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' For groups 1 (ingressos), 3 (despesas) and 5 (restos a pagar), and for destination codes 241
    ''' to 245, fetches totals from parContainerDados. It sums the current and previous columns and
    ''' writes them, with a label, at a fixed row index of the XML container.
    ''' </summary>
    Private Sub subPreencheTotalizadoresDaDestinacaoRecursos_2018(parContainerDadosDoXML As clsContainer, parContainerDados As clsContainer)

        ' One container is reused for all fifteen totals. Each LoadFromContainer call is followed
        ' at once by the write that reads its sums, so splitting or reordering these pairs would
        ' put one destination's totals under another's label.
        Dim locContainerDadosTotalizadores As New clsContainer

        'ABA 02 - Suficit/Deficit orçamentario
        'Agrupamento: destinação 

        'Grupo 1 - Ingressos
        'Recursos Vinculados
        'Recursos Vinculados à Educação
        'Recursos Vinculados à Saúde
        'Recursos vinculados à Previdência Social - RPPS
        'Recursos Vinculados à Seguridade Social
        'Outras Destinações de Recursos

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 241, parContainerDados))
        ' The second argument is the target row index in the XML container; changing it moves the
        ' value to a different line.
        subPreencheDadosAnexo(parContainerDadosDoXML, 5, "Recursos Vinculados à Educação", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 242, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 27, "Recursos Vinculados à Saúde", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 243, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 38, "Recursos vinculados à Previdência Social - RPPS", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 244, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 44, "Recursos Vinculados à Seguridade Social", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(1, 245, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 48, "Outras Destinações de Recursos", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        'Grupo 3 - Despesas
        'Recursos Vinculados
        'Recursos Vinculados à Educação
        'Recursos Vinculados à Saúde
        'Recursos vinculados à Previdência Social - RPPS
        'Recursos Vinculados à Seguridade Social
        'Outras Destinações de Recursos

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 241, parContainerDados))
        ' Group 3 uses the QD2 writer, which also carries the deduction sums from VlQDDeducaoAtual
        ' and VlQDDeducaoAnt next to the current and previous values.
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 165, "Recursos Vinculados à Educação", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAnt").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 242, parContainerDados))
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 187, "Recursos Vinculados à Saúde", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAnt").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 243, parContainerDados))
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 198, "Recursos vinculados à Previdência Social - RPPS", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAnt").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 244, parContainerDados))
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 204, "Recursos Vinculados à Seguridade Social", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAnt").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(3, 245, parContainerDados))
        subPreencheDadosAnexoQD2(parContainerDadosDoXML, 208, "Outras Destinações de Recursos", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("VlQDDeducaoAnt").Sum)

        'Aba 03 - restos a pagar

        'Grupo 5 - Restos a pagar
        'Recursos Destinados
        'Recursos Destinados à Educação
        'Recursos Destinados à Saúde
        'Recursos Destinado à Previdência Social - RPPS
        'Recursos Destinado à Seguridade Social
        'Outras Destinações de Recursos


        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 241, parContainerDados))
        ' Group 5 goes back to the two-value writer used for group 1, with its own row indices
        ' from 85 to 128.
        subPreencheDadosAnexo(parContainerDadosDoXML, 85, "Recursos Destinados à Educação", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 242, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 107, "Recursos Destinados à Saúde", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 243, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 118, "Recursos Destinado à Previdência Social - RPPS", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 244, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 124, "Recursos Destinado à Seguridade Social", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

        locContainerDadosTotalizadores.LoadFromContainer(funGetValorTotalizadorByGrupoDestinacao(5, 245, parContainerDados))
        subPreencheDadosAnexo(parContainerDadosDoXML, 128, "Outras Destinações de Recursos", locContainerDadosTotalizadores.get_FieldByName("ValorAtual").Sum, locContainerDadosTotalizadores.get_FieldByName("ValorAnterior").Sum)

    End Sub
    ''' <summary>
    ''' Returns the group initials for a group code. "9999" returns an empty string without
    ''' querying, and a code with no match also yields an empty string through the default argument.
    ''' </summary>
    Private Function funBuscaGrupoUG(parUG As String) As String
        Dim locGrupoUnidadeGestora As String = ""

        If Not parUG = "9999" Then
            ' Val turns the code text into a number, so "0012" queries group 12.
            locGrupoUnidadeGestora = supValorSQL("SELECT inGrupoUnidadeGestora from GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & Val(parUG), 512, glbDatabaseMvtoODBC, "inGrupoUnidadeGestora", "")
        End If

        Return locGrupoUnidadeGestora
    End Function

    ''' <summary>
    ''' Divides by the module's average rate and rounds to two decimals. Math.Round uses the to-even
    ''' midpoint rule, so 1000 at rate 4 gives 250.00 and 0.125 gives 0.12.
    ''' </summary>
    Private Function funConverteCotacaoMoedaMedia(ByVal parValor As Double) As Double

        funConverteCotacaoMoedaMedia = Math.Round(parValor / CotacaoMoedaMedia, 2)

    End Function

    ''' <summary>
    ''' Same conversion using the closing rate; for example, 1000 at rate 5 gives 200.00.
    ''' </summary>
    Private Function funConverteCotacaoMoedaFechamento(ByVal parValor As Double) As Double

        funConverteCotacaoMoedaFechamento = Math.Round(parValor / CotacaoMoedaFechamento, 2)

    End Function
    ''' <summary>
    ''' Adds an "Ajuste Acumulado da Conversão" line at subgroup 400. Groups 1, 3, 5, 10 and 20 get
    ''' zero-valued lines, so the line appears with 0. For groups 30, 65, 95 and 125, the amount is
    ''' (sum of closing-rate values minus sum of average-rate values over one subgroup) divided by
    ''' parValor.
    ''' </summary>
    Private Sub subInsereLinhasAjuste(parContainerDadosBalanco As clsContainer, parValor As Short)

        Dim locValorAnterior As Double
        Dim locValorAtual As Double

        subInsereLinhaBalancoFinan(1, 400, 0, 0, "Ajuste Acumulado da Conversão", 1, parContainerDadosBalanco, 0)
        subInsereLinhaBalancoFinan(3, 400, 0, 0, "Ajuste Acumulado da Conversão", 1, parContainerDadosBalanco, 0)
        subInsereLinhaBalancoFinan(5, 400, 0, 0, "Ajuste Acumulado da Conversão", 1, parContainerDadosBalanco, 0)
        subInsereLinhaBalancoFinan(10, 400, 0, 0, "Ajuste Acumulado da Conversão", 1, parContainerDadosBalanco, 0)
        subInsereLinhaBalancoFinan(20, 400, 0, 0, "Ajuste Acumulado da Conversão", 1, parContainerDadosBalanco, 0)

        'cdGrupo = 30
        'cdSubGrupo = 50

        locValorAtual = (parContainerDadosBalanco.SumWhere("ValorAtual", "cdGrupo = " & 30 & " AND cdSubGrupo = " & 50) - parContainerDadosBalanco.SumWhere("ValorAtualTaxaMedia", "cdGrupo = " & 30 & " AND cdSubGrupo = " & 50)) / parValor
        ' Example: a ValorAnterior sum of 10,000 and a ValorAnteriorTaxaMedia sum of 9,400 give
        ' 600 with parValor 1, or 0.6 with parValor 1000. The filter text is built as "cdGrupo =
        ' 30 AND cdSubGrupo = 50".
        locValorAnterior = (parContainerDadosBalanco.SumWhere("ValorAnterior", "cdGrupo = " & 30 & " AND cdSubGrupo = " & 50) - parContainerDadosBalanco.SumWhere("ValorAnteriorTaxaMedia", "cdGrupo = " & 30 & " AND cdSubGrupo = " & 50)) / parValor

        ' The new line is inserted first, and the same two values are then passed to the totaling
        ' call, so group 30's total includes the adjustment just posted.
        subInsereLinhaBalancoFinan(30, 400, locValorAtual, locValorAnterior, "Ajuste Acumulado da Conversão", 2, parContainerDadosBalanco, 0)
        subTotalizaGrupoSubGrupo(30, 30, locValorAtual, locValorAnterior, 3, parContainerDadosBalanco, 0, 0)

        ' Group 65 measures its difference over subgroup 80.
        locValorAtual = (parContainerDadosBalanco.SumWhere("ValorAtual", "cdGrupo = " & 65 & " AND cdSubGrupo = " & 80) - parContainerDadosBalanco.SumWhere("ValorAtualTaxaMedia", "cdGrupo = " & 65 & " AND cdSubGrupo = " & 80)) / parValor
        locValorAnterior = (parContainerDadosBalanco.SumWhere("ValorAnterior", "cdGrupo = " & 65 & " AND cdSubGrupo = " & 80) - parContainerDadosBalanco.SumWhere("ValorAnteriorTaxaMedia", "cdGrupo = " & 65 & " AND cdSubGrupo = " & 80)) / parValor

        subInsereLinhaBalancoFinan(65, 400, locValorAtual, locValorAnterior, "Ajuste Acumulado da Conversão", 2, parContainerDadosBalanco, 0)
        subTotalizaGrupoSubGrupo(65, 65, locValorAtual, locValorAnterior, 3, parContainerDadosBalanco, 0, 0)

        'cdGrupo = 95 'ORÇAMENTO APROVADO 
        'cdSubGrupo = 96  'EXECUÇÃO DO ORCAMENTO

        locValorAtual = (parContainerDadosBalanco.SumWhere("ValorAtual", "cdGrupo = " & 95 & " AND cdSubGrupo = " & 96) - parContainerDadosBalanco.SumWhere("ValorAtualTaxaMedia", "cdGrupo = " & 95 & " AND cdSubGrupo = " & 96)) / parValor
        ' Group 95 measures over subgroup 96, following the same insert-then-total order.
        locValorAnterior = (parContainerDadosBalanco.SumWhere("ValorAnterior", "cdGrupo = " & 95 & " AND cdSubGrupo = " & 96) - parContainerDadosBalanco.SumWhere("ValorAnteriorTaxaMedia", "cdGrupo = " & 95 & " AND cdSubGrupo = " & 96)) / parValor

        subInsereLinhaBalancoFinan(95, 400, locValorAtual, locValorAnterior, "Ajuste Acumulado da Conversão", 2, parContainerDadosBalanco, 0)
        subTotalizaGrupoSubGrupo(95, 95, locValorAtual, locValorAnterior, 3, parContainerDadosBalanco, 0, 0)


        'cdGrupo = 125 'ORÇAMENTO APROVADO - CONTROLE
        'cdSubGrupo = 127 'EXECUÇÃO DO ORCAMENTO

        locValorAtual = (parContainerDadosBalanco.SumWhere("ValorAtual", "cdGrupo = " & 125 & " AND cdSubGrupo = " & 127) - parContainerDadosBalanco.SumWhere("ValorAtualTaxaMedia", "cdGrupo = " & 125 & " AND cdSubGrupo = " & 127)) / parValor
        ' Group 125 measures over subgroup 127, the last adjustment posted.
        locValorAnterior = (parContainerDadosBalanco.SumWhere("ValorAnterior", "cdGrupo = " & 125 & " AND cdSubGrupo = " & 127) - parContainerDadosBalanco.SumWhere("ValorAnteriorTaxaMedia", "cdGrupo = " & 125 & " AND cdSubGrupo = " & 127)) / parValor

        subInsereLinhaBalancoFinan(125, 400, locValorAtual, locValorAnterior, "Ajuste Acumulado da Conversão", 2, parContainerDadosBalanco, 0)
        subTotalizaGrupoSubGrupo(125, 125, locValorAtual, locValorAnterior, 3, parContainerDadosBalanco, 0, 0)

    End Sub

    ''' <summary>
    ''' Returns False when the previous-year base is unavailable, when a relationship is pending, or
    ''' when the other-vinculação check fails. It returns True after the PDF is written. A closing
    ''' warning does not stop generation.
    ''' </summary>
    Public Function GerarRelatorioBalancoFinanceiroPdf2021(parFiltro As RelAnexo13MGDto) As Boolean
        Dim locContainerDadosBalanco As New clsContainer
        Dim locNomeArq As String = String.Empty
        Dim locNumeroVersao As Short

        Dim locDat As DateTime
        Dim locDatAnt As DateTime

        Dim locCdRelatorio As Short = 175 'BALANÇO FINANCEIRO 2021
        Dim locMargemSuperior As Short
        Dim locMargemEsquerda As Short

        Dim locFonte As String
        Dim locSomenteExercicio As String
        Dim locExerAnt As String
        Dim locTextoAssinantes As String
        Dim strCendec As String
        Dim objGrupoUnidadeGestora As New objGrupoUnidadeGestora

        Dim oDbAnt As DAODatabase

        Dim locMilhares As Short
        Dim locSimboloMoeda As String
        Dim locCaminhoLogoTipo As String

        ' Convert.ToInt32 throws on non-numeric text, so parUG must be a number string before the
        ' group record is read.
        objGrupoUnidadeGestora.cdGrupoUnidadeGestora = Convert.ToInt32(parFiltro.parUG)

        objGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
        ' Passes the PDF type, so the "not closed" warning for codes of 9000 or above can appear
        ' here.
        subValidaEncerramento(parFiltro.parUG, parFiltro.parMesInicial, parFiltro.parMesFinal, enuAnexosTipoGeracao.eGeracaoPDF)

        ' oDbAnt is assigned only when previous-year values are requested; otherwise it reaches
        ' the data load unassigned.
        If parFiltro.parConsideraValorAnualAnoAnterior AndAlso Not sugVerificaBaseExercicioAnterior(oDbAnt) Then
            Return False
        End If

        ' Builds day-first strings and parses them with the current culture. The start is the
        ' first day of the initial month; the end is the last day of the final month. Example:
        ' months 2 and 2 of 2024 give 01/02/2024, then 01/03/2024 minus one day, which is
        ' 29/02/2024.
        locDat = Convert.ToDateTime(String.Format("01/{0}/{1}", parFiltro.parMesInicial, parFiltro.parExercicio)).Date
        locDatAnt = Convert.ToDateTime(String.Format("01/{0}/{1}", parFiltro.parMesFinal, parFiltro.parExercicio)).Date.AddMonths(1).AddDays(-1)

        ' Only destination grouping checks pending relationships. For a consolidated group, an
        ' empty string is passed in place of the group initials.
        If (parFiltro.parAgrupamento = enuAgrupaDespesa.AgrupaDestinacao) AndAlso
           (sugVerificaRelacionamentoPendente(enuAnexosTipoGeracao.eGeracaoPDF,
                                     locDat, locDatAnt,
                                           If(objGrupoUnidadeGestora.Consolidado, "", objGrupoUnidadeGestora.inGrupoUnidadeGestora),
                                           "") = False) Then
            Return False
        End If

        ' Fills locContainerDadosBalanco; every generation step below reads from this one
        ' container.
        sugBuscaDadosBalancoFinanceiro(True, locDat, locDatAnt, parFiltro.parUG, If(objGrupoUnidadeGestora.Consolidado, "", objGrupoUnidadeGestora.inGrupoUnidadeGestora), parFiltro.parAgrupamento, False, parFiltro.parConsideraValorAnualAnoAnterior, True, True, False, locContainerDadosBalanco, glbDatabaseMvtoODBC, oDbAnt, enuAnexosTipoGeracao.eGeracaoTela, enumModeloAnexo13.enuModeloPCASP, 1, 1)

        ' Under destination grouping, a failed other-vinculação check closes the previous-year
        ' base when parTotalizaAnoAnterior is set, then returns False.
        If (parFiltro.parAgrupamento = enuAgrupaDespesa.AgrupaDestinacao) Then
            If Not fugVerificaOutrasVinculacoes(locContainerDadosBalanco) Then
                If parFiltro.parTotalizaAnoAnterior Then
                    oDbAnt.Close()
                End If
                Return False
            End If
        End If

        ' Passing False leaves the divisor at 1 with the two-decimal format.
        locMilhares = 1
        AtribuirFormatoMilharBalancoFinanceiro(False, strCendec, locMilhares)

        ' The Anexo 13 container is initialised before the report and generation steps that use
        ' it.
        subInicializaContainer_Anexo13()


        Dim locDsPeriodo As String = RetornarDescricaoPeriodo(locDat, locDatAnt)
        locSimboloMoeda = modImpressaoRelatorios.ImprimeSimboloMoeda(1, False)

        locFonte = ""
        locSomenteExercicio = ""
        locExerAnt = ""
        locTextoAssinantes = ""

        AtribuirParametrosRelatorio(locCdRelatorio, locNumeroVersao, locFonte, locSomenteExercicio, locExerAnt,
                                    locTextoAssinantes, locMargemSuperior, locMargemEsquerda)

        ' Creates the landscape report from the template into the module-global glfRel, which
        ' every later call in this function configures.
        glfRel = modImpressaoRelatorios.fugCreateDevReport(locCdRelatorio, "IPC06-Anexo-13-Balanco-Financeiro.mrt",
                                                           parFiltro.parUG, locDat, locDatAnt,
         parFiltro.parCaminhoExecutavel,
         enuOrientacao.orLandscape, False, 0.0R, 0.0R, #12/30/1899#)

        Dim locAssinantes As String = String.Empty

        ' Signer text comes back through locAssinantes and is then set as the report's Parametros.
        modImpressaoRelatorios.FugPublicarAssinantesRelatorio(glfRel, locCdRelatorio,
                                                              parFiltro.parUG, locAssinantes)
        glfRel.Parametros = locAssinantes

        glfRel.ConfiguraVariavel("nrPaginaInicial", 1)
        glfRel.ConfiguraVariavel("AnoExercicio", parFiltro.parExercicio)
        glfRel.ConfiguraVariavel("ImprimeQuadroAnexo", "0")
        glfRel.ConfiguraVariavel("dsUnidadeGestora", VB6Methods.Format6(parFiltro.parUG, "0000", 0, 0) & " - " & objGrupoUnidadeGestora.dsGrupoUnidadeGestora)
        glfRel.ConfiguraVariavel("nmCidadePrefeitura", parFiltro.parPrefeitura)
        glfRel.ConfiguraVariavel("nmEstadoPrefeitura", parFiltro.parEstado)
        ' The period text reads as start date "até" end date, both in DD/MM/YYYY.
        glfRel.ConfiguraVariavel("dsPeriodoRel", VB6Methods.Format6(locDat, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(locDatAnt, "DD/MM/YYYY", 0, 0))
        glfRel.ConfiguraVariavel("chkMilhares", "1")

        ' Report flags are passed as the strings "1" or "0", not as Booleans.
        glfRel.ConfiguraVariavel("ImprimeAnoAnterior", If(parFiltro.parConsideraValorAnualAnoAnterior = True, "1", "0"))
        glfRel.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())
        glfRel.ConfiguraVariavel("dsSimboloMoeda", locSimboloMoeda)

        AtribuirCaminhoFiguraRelatorio(locCaminhoLogoTipo)
        glfRel.ConfiguraVariavel("dsCaminhoLogoTipo", locCaminhoLogoTipo)

        ' Ingressos, dispêndios and the annex table are generated in this order, all from the same
        ' container with divisor locMilhares (1).
        subGeraIngressos(locContainerDadosBalanco, parFiltro.parConsideraValorAnualAnoAnterior, False, locMilhares, parFiltro.parAgrupamento, enumModeloAnexo13.enuModeloPCASP)
        subGeraDispendios(locContainerDadosBalanco, parFiltro.parConsideraValorAnualAnoAnterior, False, locMilhares, enumModeloAnexo13.enuModeloPCASP)
        subGeraQuadroAnexo(locContainerDadosBalanco, parFiltro.parConsideraValorAnualAnoAnterior, locMilhares, False)

        ' Exports to the path in parCaminhoPdf.
        glfRel.GeraRelatorio(parFiltro.parCaminhoPdf, "PDF")

        Return True
    End Function

    ''' <summary>
    ''' Sets the divisor callers pass on as locMilhares, plus a four-section format: positive;
    ''' negative in parentheses; zero; text. True switches to 1000 and drops the decimals.
    ''' </summary>
    Private Sub AtribuirFormatoMilharBalancoFinanceiro(parUsaMilhar As Boolean, ByRef parFormatoPerson As String, ByRef parValor As Short)
        parValor = 1
        parFormatoPerson = "_( ###,###,###,##0.00_);_( (###,###,###,##0.00)_);_(0.00_);_(@_)"
        If parUsaMilhar Then
            parValor = 1000
            parFormatoPerson = "_( ###,###,###,##0_);_( (###,###,###,##0)_);_(0_);_(@_)"
        End If
    End Sub

    ''' <summary>
    ''' Reads the ConfiguracaoRelatorio row for the report code into the ByRef outputs by position.
    ''' A failed query or a missing row leaves the outputs with whatever the caller passed in.
    ''' </summary>
    Private Sub AtribuirParametrosRelatorio(parCdRelatorio As Short,
                                            ByRef locnrSaltoLinhas As Short,
                                            ByRef locdsComentario1 As String,
                                            ByRef locdsComentario2 As String,
                                            ByRef locdsComentario3 As String,
                                            ByRef locidImprimeRodape As String,
                                            ByRef locnrMargemSuperior As Short,
                                            ByRef locnrMargemEsquerda As Short)
        Dim oRs As DAORecordset
        Dim lglSQL As String = String.Empty

        lglSQL = "SELECT * FROM ConfiguracaoRelatorio "
        lglSQL = lglSQL & "WHERE cdRelatorio = " & parCdRelatorio

        ' The literal, including its trailing space, must match exactly to read from the CP ODBC
        ' database; anything else reads from the default ODBC database.
        If SISTEMA_ENTRADA = "IAcetil " Then
            If Not supConsultaSQL(lglSQL, 0, glbDataBaseCPODBC, oRs) Then Screen6.MousePointer = vbDefault : Exit Sub
        Else
            If Not supConsultaSQL(lglSQL, 0, glbDataBaseODBC, oRs) Then Screen6.MousePointer = vbDefault : Exit Sub
        End If


        If Not oRs.EOF Then
            locnrSaltoLinhas = oRs!nrLinhasSalto.Value
            locdsComentario1 = oRs!dsComentario1.Value
            locdsComentario2 = oRs!dsComentario2.Value
            locdsComentario3 = oRs!dsComentario3.Value
            ' An idRodape of 1 gives "S"; any other value gives "N".
            locidImprimeRodape = If(oRs!idRodape.Value = 1, "S", "N")
            ' Null margin columns become 0; otherwise the stored number is used.
            locnrMargemSuperior = If(IsNull(oRs!nrLinhasMargemSuperior.Value) = True, 0, oRs!nrLinhasMargemSuperior.Value)
            locnrMargemEsquerda = If(IsNull(oRs!nrEspacosMargemEsquerda.Value) = True, 0, oRs!nrEspacosMargemEsquerda.Value)
        End If
        oRs.Close()
    End Sub

    ''' <summary>
    ''' Reads the figure path for the fixed report code 175 from the CP database. With no row, the
    ''' argument keeps its incoming value.
    ''' </summary>
    Private Sub AtribuirCaminhoFiguraRelatorio(ByRef parDsCaminhoLogoTipo As String)


        Dim oRs As DAORecordset
        Dim locSQL As String

        Dim locDsCaminhoFigura As String = String.Empty

        locSQL = String.Empty
        locSQL = "SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO "
        locSQL = locSQL & "WHERE cdRelatorio = " & 175

        If Not supConsultaSQL(locSQL, 0, glbDatabaseCP, oRs) Then Screen6.MousePointer = vbDefault : Exit Sub

        If Not oRs.EOF Then
            parDsCaminhoLogoTipo = oRs("dsCaminhoFigura").Value
        End If

    End Sub

    ''' <summary>
    ''' A period from 01/01 to 31/12 of glbExercicio gives "Exercício de" plus the year of
    ''' glbDtMovimento. Any other range, such as 01/01 to 31/03, takes its text from
    ''' fugRetornaDescricaoPeriodo.
    ''' </summary>
    Private Function RetornarDescricaoPeriodo(parMesInicial As DateTime, parMesFinal As DateTime)
        Dim txtMesIni As String = String.Empty
        Dim txtMesFim As String = String.Empty
        Dim locDescPerido As String = String.Empty

        If parMesInicial = VB6Methods.CDate6("01/01/" & glbExercicio) AndAlso parMesFinal = VB6Methods.CDate6("31/12/" & glbExercicio) Then
            locDescPerido = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento)
        Else
            locDescPerido = fugRetornaDescricaoPeriodo(parMesInicial, parMesFinal)
        End If

        Return locDescPerido
    End Function

End Module
