' Builds the budget balance (Anexo 12) output for one management unit and a month range, as a
' semicolon-separated file or as a PDF. GerarArquivo picks the path from the exercise year. Years
' before 2016 delegate straight to clsLei4320Anexo12 for a PDF. From 2016 to 2019, containers are
' loaded from clsLei4320Anexo12, row-to-field mappings are registered, mandatory zeros are
' written, and records 10 to 50 are emitted through the mapping object. From 2020, containers come
' from Lei4320Anexo12Service, lines are assembled directly from fixed row lists, and
' AjustarRegistros recomputes the total columns. A separate public method fills a DTO from a
' filter container and hands it to modAnexo12 for the 2021 PDF report.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

''' <summary>
''' ProgId exposes the class to COM clients under this name, so late-bound callers create it by that
''' string rather than by the .NET type.
''' </summary>
<ProgId("CPRel.clsMG_PCA_BO")>
<VB6Object("CPRel.clsMG_PCA_BO")>
Public Class clsMG_PCA_BO

    ''' <summary>
    ''' Set by GerarArquivo on every call and passed to InitDatabase in the pre-2020 CSV path and
    ''' the PDF path; the 2020 path does not read it and relies on global database names instead.
    ''' </summary>
    Private glfArquivoINI As String = ""
    ''' <summary>
    ''' Data source for the pre-2020 paths; created fresh in GerarArquivoCSV and GerarArquivoPDF, so
    ''' no state carries over from an earlier run.
    ''' </summary>
    Private glfAnexo12 As clsLei4320Anexo12
    ''' <summary>
    ''' Created only in subMapearCamposContainersDadosComCamposContainersLayout;
    ''' subImprimirRegistrosEmArquivo dereferences it, so mapping must happen before printing.
    ''' </summary>
    Private glfMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM

    ''' <summary>
    ''' Containers shared between the loading, zeroing and printing steps of one run; either the
    ''' pre-2020 or the 2020 path fills them, and DestruirObjetos clears them afterwards.
    ''' </summary>
    Private locContainerReceitas As clsContainer
    ''' <summary>
    ''' Only the pre-2020 path fills this container; the 2020 writer takes its block 20 rows from
    ''' the receitas container instead.
    ''' </summary>
    Private locContainerSaldoExercicioAnterior As clsContainer
    Private locContainerDespesas As clsContainer
    Private locContainerRestosNaoProcessados As clsContainer
    Private locContainerRestosProcessadosNPLiquidados As clsContainer
    ''' <summary>
    ''' Output writer; Inicializar must succeed before any AdicionarLinhaNoArquivo call, and both
    ''' CSV paths stop with False when it does not.
    ''' </summary>
    Private glfArquivoCSV As clsArquivoCSV

    ''' <summary>
    ''' Format pattern with at least one integer digit and exactly two decimals, e.g. 1234.5 becomes
    ''' "1234.50" and 0 becomes "0.00", with the decimal separator taken from the current culture.
    ''' </summary>
    Private Const FORMATO14CARACTERES As String = "##########0.00"
    ''' <summary>
    ''' Created only by GerarArquivoCSV2020; DestruirObjetos does not touch this field, so it keeps
    ''' referring to the last service instance.
    ''' </summary>
    Private locLei4320Anexo12Servico As GARMETIX.Financeira.CP.Aplicacao.Lei4320Anexo12Servico

    ''' <summary>
    ''' Returns whatever the chosen generator returns; on failure, the generator puts the error text
    ''' in parMensagemErro through the ByRef argument.
    ''' </summary>
    Public Function GerarArquivo(parExercicio As String, parINI As String, parMesInicial As String, parMesFinal As String, parCdUG As Integer, parCaminho As String, ByRef parMensagemErro As String) As Boolean

        Dim locRetorno As Boolean

        glfArquivoINI = parINI

        ' Year routing: "2015" goes to the PDF, "2016" through "2019" to the old CSV layout, and
        ' "2020" or later to the 2020 layout; CDbl on a non-numeric year throws here, outside any
        ' Try, so the exception reaches the caller.
        If CDbl(parExercicio) >= 2016 Then
            If CDbl(parExercicio) >= 2020 Then
                locRetorno = GerarArquivoCSV2020(parMesInicial, parMesFinal, parCdUG, parCaminho, parMensagemErro)
            Else
                locRetorno = GerarArquivoCSV(parMesInicial, parMesFinal, parCdUG, parCaminho, parMensagemErro)
            End If
        Else
            locRetorno = GerarArquivoPDF(parMesInicial, parMesFinal, parCdUG, parCaminho, parMensagemErro)
        End If

        ' Equivalent to returning locRetorno directly.
        If Not locRetorno Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Pre-2020 CSV path. All steps run inside one Try, so any exception from loading, mapping or
    ''' writing becomes False plus the message.
    ''' </summary>
    Private Function GerarArquivoCSV(parMesInicial As String, parMesFinal As String, parCdUG As Integer, parCaminho As String, ByRef parMensagemErro As String) As Boolean

        Try

            glfArquivoCSV = New clsArquivoCSV

            glfAnexo12 = New clsLei4320Anexo12
            ' InitDatabase receives the INI path kept by GerarArquivo and must run before
            ' CarregaContainers reads any data.
            glfAnexo12.InitDatabase(glfArquivoINI)

            ' When the writer cannot be initialised, the function returns before any data is
            ' loaded, and the message set by Inicializar reaches the caller.
            If Not glfArquivoCSV.Inicializar(parCaminho, "BO", parMensagemErro) Then
                Return False
            End If

            ' Order matters: containers are loaded and copied into the fields, the mapping is
            ' built, mandatory zeros are written into the copied containers, and only then are
            ' lines printed from them.
            glfAnexo12.CarregaContainers(parMesInicial, parMesFinal, parCdUG)
            subAtribuirValoresRetornadosDoAnexo12NosContainers()
            subMapearCamposContainersDadosComCamposContainersLayout()
            subAtualizarCamposOndeEhObrigatorioInformarZero()
            subImprimirRegistrosEmArquivo(parCaminho)
            ' Releases every per-run reference once the file has been written.
            DestruirObjetos()

            Return True

        Catch ex As Exception
            ' Inside a Catch block, the VB Err object reflects the caught exception, so
            ' Err.Description carries its message.
            parMensagemErro = Err.Description
            DestruirObjetos()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' 2020 layout path. The writer is initialised first, then the service computes the containers,
    ''' and the lines are written straight from them without clsMapeamentoArquivoSICOM.
    ''' </summary>
    Private Function GerarArquivoCSV2020(parMesInicial As String, parMesFinal As String, parCdUG As Integer, parCaminho As String, ByRef parMensagemErro As String) As Boolean

        Try

            glfArquivoCSV = New clsArquivoCSV

            If Not glfArquivoCSV.Inicializar(parCaminho, "BO", parMensagemErro) Then
                Return False
            End If

            locLei4320Anexo12Servico = New GARMETIX.Financeira.CP.Aplicacao.Lei4320Anexo12Servico(False)
            ' The period is built from glbExercicio rather than the year given to GerarArquivo.
            ' For example, months "1" and "3" start on 1 January of glbExercicio and end at
            ' whatever fugRetornaUltimoDiaMes returns for 1 March. CInt on a non-numeric month
            ' throws and is caught below.
            locLei4320Anexo12Servico.Inicializar(
                CStr(parCdUG),
                $"({parCdUG})",
                glbCdUgCriacao,
                glbUFPrefeitura,
                glbTipoInstituicao,
                GARMETIX.Financeira.Dominio.enumAnexo12Intraorcamentarias.Incluir,
                glbExercicio,
                glbPrefixoPPA,
                False,
                GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento,
                New Date(glbExercicio, CInt(parMesInicial), 1),
                fugRetornaUltimoDiaMes(New Date(glbExercicio, CInt(parMesFinal), 1)),
                GARMETIX.Financeira.Dominio.enumAnexo12Modelo.Novo,
                2,
                glbDatabaseMvtoODBC,
                glbDatabaseMvtoODBC,
                glbDatabaseMvtoODBC,
                False,
                0
            )

            ' ObterRestosPNP feeds locContainerRestosProcessadosNPLiquidados, which is written as
            ' block 40, and ObterRestosPP feeds locContainerRestosNaoProcessados, which is written
            ' as block 50.
            locContainerReceitas = locLei4320Anexo12Servico.ObterReceitas()
            locContainerDespesas = locLei4320Anexo12Servico.ObterDespesas()
            locContainerRestosProcessadosNPLiquidados = locLei4320Anexo12Servico.ObterRestosPNP()
            locContainerRestosNaoProcessados = locLei4320Anexo12Servico.ObterRestosPP()

            subImprimirRegistrosEmArquivo2020(parCaminho)
            DestruirObjetos()

            Return True

        Catch ex As Exception
            parMensagemErro = Err.Description
            DestruirObjetos()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Pre-2016 path. clsLei4320Anexo12 writes the PDF itself, and no CSV writer or mapping is
    ''' involved.
    ''' </summary>
    Private Function GerarArquivoPDF(parMesInicial As String, parMesFinal As String, parCdUG As Integer, parCaminho As String, ByRef parMensagemErro As String) As Boolean

        Try
            glfAnexo12 = New clsLei4320Anexo12
            glfAnexo12.InitDatabase(glfArquivoINI)

            glfAnexo12.subGerarPDFAnexo12(parMesInicial, parMesFinal, parCdUG, parCaminho)

            ' The success path releases only glfAnexo12; the error path clears every field through
            ' DestruirObjetos.
            glfAnexo12 = Nothing

            ' Assigning to the function name sets the return value, which the function then
            ' returns when it ends normally.
            GerarArquivoPDF = True

        Catch ex As Exception
            parMensagemErro = Err.Description
            DestruirObjetos()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Copies the container references produced by CarregaContainers into the fields read by the
    ''' zeroing and printing steps; it must run after CarregaContainers.
    ''' </summary>
    Private Sub subAtribuirValoresRetornadosDoAnexo12NosContainers()

        locContainerReceitas = glfAnexo12.RetornaContainerReceitas()
        locContainerSaldoExercicioAnterior = glfAnexo12.RetornaContainerSaldoExercicioAnterior()
        locContainerDespesas = glfAnexo12.RetornaContainerDespesas()
        locContainerRestosNaoProcessados = glfAnexo12.RetornaContainerRestosNaoProcessados()
        locContainerRestosProcessadosNPLiquidados = glfAnexo12.RetornaContainerRestosProcessadosNPLiquidados()

    End Sub

    ''' <summary>
    ''' Overwrites specific fields with "0" in rows that the layout requires as zero. Because it
    ''' edits the shared containers, it must run before subImprimirRegistrosEmArquivo reads them. A
    ''' row that is absent is simply skipped.
    ''' </summary>
    Private Sub subAtualizarCamposOndeEhObrigatorioInformarZero()

        subAtribuiZeroCampoInformado("992", "vlRecRealizadas", locContainerReceitas)

        subAtribuiZeroCampoInformado("ReservaContingencia", "vlDotacaoDespEmpenhadas", locContainerDespesas)
        subAtribuiZeroCampoInformado("ReservaContingencia", "vlDotacaoDespLiquidadas", locContainerDespesas)
        subAtribuiZeroCampoInformado("ReservaContingencia", "vlDotacaoDespPagas", locContainerDespesas)

        subAtribuiZeroCampoInformado("ReservaRPPS", "vlDotacaoDespEmpenhadas", locContainerDespesas)
        subAtribuiZeroCampoInformado("ReservaRPPS", "vlDotacaoDespLiquidadas", locContainerDespesas)
        subAtribuiZeroCampoInformado("ReservaRPPS", "vlDotacaoDespPagas", locContainerDespesas)

        subAtribuiZeroCampoInformado("DespesaSuperavit", "vlDotacaoInicial", locContainerDespesas)
        subAtribuiZeroCampoInformado("DespesaSuperavit", "vlDotacaoAtualizada", locContainerDespesas)
        subAtribuiZeroCampoInformado("DespesaSuperavit", "vlDotacaoDespLiquidadas", locContainerDespesas)
        subAtribuiZeroCampoInformado("DespesaSuperavit", "vlDotacaoDespPagas", locContainerDespesas)

    End Sub

    Private Sub subAtribuiZeroCampoInformado(parIdentificador As String, parNomeCampo As String, parContainer As clsContainer)

        ' Locate moves the container's current record to the matching dsLinha row, and FieldByName
        ' then writes to that record; if no row matches, nothing is changed.
        If parContainer.Locate("dsLinha", parIdentificador) Then
            parContainer.FieldByName(parNomeCampo).AsString = "0"
        End If

    End Sub

    ''' <summary>
    ''' Writes each record as "type;position;" followed by the fields funRetornaRegistro builds for
    ''' that type from the named column and container. Block 20 has no position 1 line, and block 50
    ''' has no position 3 line.
    ''' </summary>
    Private Sub subImprimirRegistrosEmArquivo(parCaminho As String)

        glfArquivoCSV.AdicionarLinhaNoArquivo("10;1;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(10, "vlPrevInicial", locContainerReceitas, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("10;2;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(10, "vlPrevAtualizada", locContainerReceitas, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("10;3;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(10, "vlRecRealizadas", locContainerReceitas, 0))

        glfArquivoCSV.AdicionarLinhaNoArquivo("20;2;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(20, "vlPrevAtualizada", locContainerSaldoExercicioAnterior, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("20;3;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(20, "vlRecRealizadas", locContainerSaldoExercicioAnterior, 0))

        glfArquivoCSV.AdicionarLinhaNoArquivo("30;1;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlDotacaoInicial", locContainerDespesas, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("30;2;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlDotacaoAtualizada", locContainerDespesas, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("30;3;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlDotacaoDespEmpenhadas", locContainerDespesas, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("30;4;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlDotacaoDespLiquidadas", locContainerDespesas, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("30;5;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlDotacaoDespPagas", locContainerDespesas, 0))

        glfArquivoCSV.AdicionarLinhaNoArquivo("40;1;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(40, "vlExercicioAnt", locContainerRestosNaoProcessados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("40;2;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(40, "vlExercicio3112", locContainerRestosNaoProcessados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("40;3;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(40, "vlLiquidados", locContainerRestosNaoProcessados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("40;4;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(40, "vlPagos", locContainerRestosNaoProcessados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("40;5;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(40, "vlCancelados", locContainerRestosNaoProcessados, 0))

        glfArquivoCSV.AdicionarLinhaNoArquivo("50;1;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(50, "vlExercicioAnt", locContainerRestosProcessadosNPLiquidados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("50;2;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(50, "vlExercicio3112", locContainerRestosProcessadosNPLiquidados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("50;4;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(50, "vlPagos", locContainerRestosProcessadosNPLiquidados, 0))
        glfArquivoCSV.AdicionarLinhaNoArquivo("50;5;" & glfMapeamentoArquivoSICOM.funRetornaRegistro(50, "vlCancelados", locContainerRestosProcessadosNPLiquidados, 0))

    End Sub

    ''' <summary>
    ''' Builds each line as "type;position" and then appends one ";value" per row of the fixed list
    ''' that exists in the container, in list order. The list order therefore fixes the column
    ''' order, e.g. "28-0" sits between "15-0" and "19-0".
    ''' </summary>
    Private Sub subImprimirRegistrosEmArquivo2020(parCaminho As String)

        'Receitas Correntes
        Dim locListRecCorrentes As String() = {
                                           "02-0",
                                           "03-0",
                                           "04-0",
                                           "05-0",
                                           "06-0",
                                           "07-0",
                                           "08-0",
                                           "09-0",
                                           "11-0",
                                           "12-0",
                                           "13-0",
                                           "14-0",
                                           "15-0",
                                           "28-0",
                                           "19-0",
                                           "20-0",
                                           "22-0",
                                           "23-0",
                                           "25-0",
                                           "26-0"
                                               }

        Dim locReceitaRecCorrentes As String = "10;1"
        Dim locPrevisaoRecCorrentes As String = "10;2"
        Dim locRecRealRecCorrentes As String = "10;3"

        Dim locLinha As String
        For Each locLinha In locListRecCorrentes
            ' A missing row adds no column, so every later value shifts one place left;
            ' AjustarRegistros reads fixed indexes and expects all rows to be present.
            If locContainerReceitas.Locate("Linha", locLinha) Then
                locReceitaRecCorrentes &= ";" & Format(locContainerReceitas.FieldByName("PrevisaoInicial").Value, FORMATO14CARACTERES)
                locPrevisaoRecCorrentes &= ";" & Format(locContainerReceitas.FieldByName("PrevisaoAtualizada").Value, FORMATO14CARACTERES)
                ' Row "28-0" keeps its forecast values but always reports zero realised revenue.
                If locLinha = "28-0" Then
                    locRecRealRecCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                Else
                    locRecRealRecCorrentes &= ";" & Format(locContainerReceitas.FieldByName("ReceitaRealizada").Value, FORMATO14CARACTERES)
                End If

            End If
        Next
        glfArquivoCSV.AdicionarLinhaNoArquivo(locReceitaRecCorrentes)
        ' Only the updated forecast line (10;2) goes through AjustarRegistros, which rewrites its
        ' last column as a recomputed total.
        glfArquivoCSV.AdicionarLinhaNoArquivo(AjustarRegistros(locPrevisaoRecCorrentes))
        glfArquivoCSV.AdicionarLinhaNoArquivo(locRecRealRecCorrentes)
        '------------------------------------------------------------------------------


        'SaldoExAnterior
        Dim locListSaldoExAnterior As String()
        ' The year comes from ParametrosSistema.Exercicio. Up to 2020 there are three saldo rows;
        ' from 2021 row "30-0" is dropped, matching the condition in subMapearRegistro20.
        If ParametrosSistema.Exercicio < 2021 Then
            locListSaldoExAnterior = {
            "29-0",
            "30-0",
            "27-0"
            }
        Else
            locListSaldoExAnterior = {
            "29-0",
            "27-0"
            }
        End If

        ' Block 20 has no position 1 line, and its values come from the receitas container, not
        ' from locContainerSaldoExercicioAnterior.
        Dim locPrevisaoSaldoExAnterior As String = "20;2"
        Dim locReceitaSaldoExAnterior As String = "20;3"
        For Each locLinha In locListSaldoExAnterior
            If locContainerReceitas.Locate("Linha", locLinha) Then
                locPrevisaoSaldoExAnterior &= ";" & Format(locContainerReceitas.FieldByName("PrevisaoAtualizada").Value, FORMATO14CARACTERES)
                locReceitaSaldoExAnterior &= ";" & Format(locContainerReceitas.FieldByName("ReceitaRealizada").Value, FORMATO14CARACTERES)
            End If
        Next
        glfArquivoCSV.AdicionarLinhaNoArquivo(locPrevisaoSaldoExAnterior)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locReceitaSaldoExAnterior)

        'Despesas Correntes
        Dim locListDespCorrentes As String() = {
        "32-0",
        "33-0",
        "34-0",
        "36-0",
        "37-0",
        "38-0",
        "39-0",
        "51-0",
        "43-0",
        "44-0",
        "46-0",
        "47-0",
        "49-0",
        "50-0"
        }
        Dim locDotIniDespCorrentes As String = "30;1"
        Dim locDotAtualizadaDespCorrentes As String = "30;2"
        Dim locDotEmpenhadaDespCorrentes As String = "30;3"
        Dim locDotLiquidadaDespCorrentes As String = "30;4"
        Dim locDotPagaDespCorrentes As String = "30;5"
        For Each locLinha In locListDespCorrentes
            If locContainerDespesas.Locate("Linha", locLinha) Then
                ' Rows "39-0" and "51-0" report initial and updated appropriation but always write
                ' zero committed, settled and paid amounts.
                If locLinha = "39-0" OrElse locLinha = "51-0" Then
                    locDotIniDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DotacaoInicial").Value, FORMATO14CARACTERES)
                    locDotAtualizadaDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DotacaoAtualizada").Value, FORMATO14CARACTERES)
                    locDotEmpenhadaDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                    locDotLiquidadaDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                    locDotPagaDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)

                ElseIf locLinha = "40-0" Then
                    locDotIniDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                    locDotAtualizadaDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                    locDotEmpenhadaDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DespesasEmpenhadas").Value, FORMATO14CARACTERES)
                    locDotLiquidadaDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                    locDotPagaDespCorrentes &= ";" & Format(0, FORMATO14CARACTERES)
                Else
                    locDotIniDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DotacaoInicial").Value, FORMATO14CARACTERES)
                    locDotAtualizadaDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DotacaoAtualizada").Value, FORMATO14CARACTERES)
                    locDotEmpenhadaDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DespesasEmpenhadas").Value, FORMATO14CARACTERES)
                    locDotLiquidadaDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DespesasLiquidadas").Value, FORMATO14CARACTERES)
                    locDotPagaDespCorrentes &= ";" & Format(locContainerDespesas.FieldByName("DespesasPagas").Value, FORMATO14CARACTERES)
                End If
            End If
        Next
        ' Only the two appropriation lines are adjusted. With all 14 rows present, the field at
        ' index 14 is zeroed and the field at index 15 becomes the sum of the values at indexes 2
        ' to 13.
        glfArquivoCSV.AdicionarLinhaNoArquivo(AjustarRegistros(locDotIniDespCorrentes))
        glfArquivoCSV.AdicionarLinhaNoArquivo(AjustarRegistros(locDotAtualizadaDespCorrentes))
        glfArquivoCSV.AdicionarLinhaNoArquivo(locDotEmpenhadaDespCorrentes)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locDotLiquidadaDespCorrentes)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locDotPagaDespCorrentes)

        'RestoProcessadosNPLiquidados
        Dim locListRestoProcessadosNPLiquidados As String() = {
                                           "2-0",
                                           "3-0",
                                           "4-0",
                                           "6-0",
                                           "7-0",
                                           "8-0",
                                           "9-0"
                                               }

        ' Block 40 is read from the container filled by ObterRestosPNP, using its PNP_ columns.
        Dim locExAnteriorResProcessadosNPLiquidados As String = "40;1"
        Dim locExercicio3112ResProcessadosNPLiquidados As String = "40;2"
        Dim locLiquidadosResProcessadosNPLiquidados As String = "40;3"
        Dim locPagosResProcessadosNPLiquidados As String = "40;4"
        Dim locCanceladosResProcessadosNPLiquidados As String = "40;5"

        For Each locLinha In locListRestoProcessadosNPLiquidados
            If locContainerRestosProcessadosNPLiquidados.Locate("Linha", locLinha) Then
                locExAnteriorResProcessadosNPLiquidados &= ";" & Format(locContainerRestosProcessadosNPLiquidados.FieldByName("PNP_ExerciciosAnteriores").Value, FORMATO14CARACTERES)
                locExercicio3112ResProcessadosNPLiquidados &= ";" & Format(locContainerRestosProcessadosNPLiquidados.FieldByName("PNP_ExercicioAnterior").Value, FORMATO14CARACTERES)
                locLiquidadosResProcessadosNPLiquidados &= ";" & Format(locContainerRestosProcessadosNPLiquidados.FieldByName("PNP_Liquidados").Value, FORMATO14CARACTERES)
                locPagosResProcessadosNPLiquidados &= ";" & Format(locContainerRestosProcessadosNPLiquidados.FieldByName("PNP_Pagos").Value, FORMATO14CARACTERES)
                locCanceladosResProcessadosNPLiquidados &= ";" & Format(locContainerRestosProcessadosNPLiquidados.FieldByName("PNP_Cancelados").Value, FORMATO14CARACTERES)
            End If
        Next
        glfArquivoCSV.AdicionarLinhaNoArquivo(locExAnteriorResProcessadosNPLiquidados)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locExercicio3112ResProcessadosNPLiquidados)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locLiquidadosResProcessadosNPLiquidados)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locPagosResProcessadosNPLiquidados)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locCanceladosResProcessadosNPLiquidados)
        '------------------------------------------------------------------------------

        'Resto Pagar
        Dim locListRestoPagar As String() = {
                                           "2-0",
                                           "3-0",
                                           "4-0",
                                           "6-0",
                                           "7-0",
                                           "8-0",
                                           "9-0"
                                               }

        ' Block 50 is read from the container filled by ObterRestosPP, using its PP_ columns, and
        ' has no position 3 line, matching the pre-2020 layout.
        Dim locExAnteriorResPagar As String = "50;1"
        Dim locExercicio3112ResPagar As String = "50;2"
        Dim locPagosResPagar As String = "50;4"
        Dim locCanceladosResPagar As String = "50;5"

        For Each locLinha In locListRestoPagar
            If locContainerRestosNaoProcessados.Locate("Linha", locLinha) Then
                locExAnteriorResPagar &= ";" & Format(locContainerRestosNaoProcessados.FieldByName("PP_ExerciciosAnteriores").Value, FORMATO14CARACTERES)
                locExercicio3112ResPagar &= ";" & Format(locContainerRestosNaoProcessados.FieldByName("PP_ExercicioAnterior").Value, FORMATO14CARACTERES)
                locPagosResPagar &= ";" & Format(locContainerRestosNaoProcessados.FieldByName("PP_Pagos").Value, FORMATO14CARACTERES)
                locCanceladosResPagar &= ";" & Format(locContainerRestosNaoProcessados.FieldByName("PP_Cancelados").Value, FORMATO14CARACTERES)
            End If
        Next
        glfArquivoCSV.AdicionarLinhaNoArquivo(locExAnteriorResPagar)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locExercicio3112ResPagar)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locPagosResPagar)
        glfArquivoCSV.AdicionarLinhaNoArquivo(locCanceladosResPagar)


    End Sub


    ''' <summary>
    ''' Creates the mapping object for the pre-2020 layout; Inicializar receives "0" and the shared
    ''' two-decimal format before any mapping is added.
    ''' </summary>
    Private Sub subMapearCamposContainersDadosComCamposContainersLayout()

        glfMapeamentoArquivoSICOM = New clsMapeamentoArquivoSICOM
        glfMapeamentoArquivoSICOM.Inicializar("0", FORMATO14CARACTERES)

        subMapearRegistro10()
        subMapearRegistro20()
        subMapearRegistro30()
        subMapearRegistro40()
        subMapearRegistro50()

    End Sub

    Private Sub subMapearRegistro10()

        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dsLinha", "112", "vlRecTributaria", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dsLinha", "122", "vlRecContribuicoes", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "132", "vlRecPatrimonial", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "142", "vlRecAgropecuaria", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "152", "vlRecIndustrial", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "162", "vlRecServicos", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "172", "vlTransfCorrentes", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "192", "vlOutrasRecCorrentes", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "212", "vlOperacoesCredito", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "222", "vlAlienacaoBens", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "232", "vlAmortizacaoEmprestimo", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "242", "vlTransfCapital", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "252", "vlOutrasRecCapital", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "992", "vlRecurArrecaExercicioAnterior", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "OpCredIntMobiliaria", "vlOperaCreditoRefinaInternasMobiliaria", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "OpCredIntContratual", "vlOperaCreditoRefinaInternasContratual", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "OpCredExtMobiliaria", "vlOperaCreditoRefinaExternasMobiliaria", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "OpCredExtContratual", "vlOperaCreditoRefinaExternasContratual", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "DeficitReceitas", "vlDeficit", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "TotalReceitas", "vlTotalQuadroReceita", 10, 0, "", "")

    End Sub

    ''' <summary>
    ''' The reopened-credit row is registered only up to exercise 2020, the same cut the 2020 writer
    ''' uses for row "30-0".
    ''' </summary>
    Private Sub subMapearRegistro20()

        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "SaldoExAnteriorSupFin", "vlSaldoExercicioAnteriorSuperavitFinan", 20, 0, "", "")
        If ParametrosSistema.Exercicio < 2021 Then
            glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "SaldoExAntReabCredAdic", "vlSaldoExercicioAnteriorReaberturaCreditoAdicio", 20, 0, "", "")
        End If
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "SaldoExerciciosAnteriores", "vlTotalSaldoExerciciosAnteriores", 20, 0, "", "")

    End Sub

    ''' <summary>
    ''' Record 30 mappings. The zeroing step also edits the ReservaContingencia, ReservaRPPS and
    ''' DespesaSuperavit rows registered here.
    ''' </summary>
    Private Sub subMapearRegistro30()

        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "312", "vlPessoalEncarSociais", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "322", "vlJurosEncarDividas", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "332", "vlOutrasDespCorrentes", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "442", "vlInvestimentos", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "452", "vlInverFinanceira", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "462", "vlAmortizaDivida", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "ReservaContingencia", "vlReservaContingencia", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "ReservaRPPS", "vlReservaRPPS", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "AmortizaDividaInterMobiliaria", "vlAmortizaDividaInterMobiliaria", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "AmortizaOutrasDividasInternas", "vlAmortizaOutrasDividasInternas", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "AmortizaDividaExtMobiliaria", "vlAmortizaDividaExterMobiliaria", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "AmortizaOutrasDividasExternas", "vlAmortizaOutrasDividasExternas", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "DespesaSuperavit", "vlSuperavit", 30, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "TotalDespesas", "vlTotalQuadroDespesa", 30, 0, "", "")

    End Sub

    ''' <summary>
    ''' Record 40 mappings, resolved against locContainerRestosNaoProcessados when the 40 lines are
    ''' printed.
    ''' </summary>
    Private Sub subMapearRegistro40()

        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "NaoProcesPessoalEncarSociais", "vlRSPNaoProcesPessoalEncarSociais", 40, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "NaoProcesJurosEncarDividas", "vlRSPNaoProcesJurosEncarDividas", 40, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "NaoProcesOutrasDespCorrentes", "vlRSPNaoProcesOutrasDespCorrentes", 40, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "NaoProcesInvestimentos", "vlRSPNaoProcesInvestimentos", 40, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "NaoProcesInverFinanceira", "vlRSPNaoProcesInverFinanceira", 40, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "NaoProcesAmortizaDivida", "vlRSPNaoProcesAmortizaDivida", 40, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "TotalExecuRSPNaoProcessado", "vlTotalExecuRSPNaoProcessado", 40, 0, "", "")

    End Sub

    ''' <summary>
    ''' Record 50 mappings, resolved against locContainerRestosProcessadosNPLiquidados when the 50
    ''' lines are printed.
    ''' </summary>
    Private Sub subMapearRegistro50()

        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "RSPProcesLiqPessoalEncarSociais", "vlRSPProcesLiqPessoalEncarSociais", 50, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "RSPProcesLiqJurosEncarDividas", "vlRSPProcesLiqJurosEncarDividas", 50, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "RSPProcesLiqOutrasDespCorrentes", "vlRSPProcesLiqOutrasDespCorrentes", 50, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "RSPProcesLiqInvestimentos", "vlRSPProcesLiqInvestimentos", 50, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "RSPProcesLiqInverFinanceira", "vlRSPProcesLiqInverFinanceira", 50, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "RSPProcesLiqAmortizaDivida", "vlRSPProcesLiqAmortizaDivida", 50, 0, "", "")
        ' Row identifier TotalExecuRSPNaoProcessado also appears in record 40; here it is paired
        ' with a different output field and looked up in the record 50 container.
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("dslinha", "TotalExecuRSPNaoProcessado", "vlTotalExecuRSPProceNaoProceLiquidado", 50, 0, "", "")

    End Sub

    ''' <summary>
    ''' Drops all per-run references held in fields. Setting a field that is already Nothing to
    ''' Nothing has no effect, so the Catch blocks can call this at any point of a run.
    ''' </summary>
    Private Sub DestruirObjetos()

        glfAnexo12 = Nothing
        glfMapeamentoArquivoSICOM = Nothing
        locContainerReceitas = Nothing
        locContainerSaldoExercicioAnterior = Nothing
        locContainerDespesas = Nothing
        locContainerRestosNaoProcessados = Nothing
        locContainerRestosProcessadosNPLiquidados = Nothing
        glfArquivoCSV = Nothing

    End Sub

    ''' <summary>
    ''' Splits a 2020 line on ";", where index 0 is the block, index 1 the position and the values
    ''' start at index 2. For blocks 10 and 30 it zeroes one column where required and replaces the
    ''' last column with the sum of the values before the last two, then joins the line again.
    ''' Blocks 20, 40 and 50 come back unchanged.
    ''' </summary>
    Private Function AjustarRegistros(ByRef linha As String) As String
        Dim campos() As String = linha.Split(";"c)
        Dim bloco As Integer = Convert.ToInt32(campos(0))
        Dim posicao As Integer = Convert.ToInt32(campos(1))
        Dim novaLinha As String

        Select Case bloco
            Case 10
                If posicao = 2 Then
                    ' With all 20 receita rows present the array has 22 items. On position 2, the
                    ' value at index 20 (row "25-0") becomes "0,00"; a line with fewer columns
                    ' throws here, and the 2020 Try reports it.
                    campos(20) = "0,00"
                End If
                ' campos.Length - 3 is 19 for a full line, so indexes 2 to 19 are summed and the
                ' total overwrites index 21 (row "26-0"); indexes 20 and 21 are not part of the
                ' sum.
                campos(21) = SomarCampos(2, campos.Length - 3, campos)
            Case 20
                ' These blocks carry no total column to recompute. Any other block number falls
                ' through and is rejoined without changes.
                novaLinha = linha
                Return novaLinha
            Case 30
                If posicao <> 3 Then
                    ' With 14 despesa rows the array has 16 items. Index 14 (row "49-0") is zeroed
                    ' except on position 3, and the total in index 15 covers indexes 2 to 13.
                    campos(14) = "0,00"
                End If
                campos(15) = SomarCampos(2, campos.Length - 3, campos)
            Case 40
                novaLinha = linha
                Return novaLinha
            Case 50
                novaLinha = linha
                Return novaLinha
        End Select

        novaLinha = String.Join(";", campos)

        Return novaLinha
    End Function

    ''' <summary>
    ''' numeroCampos is the last index, inclusive, not a count. Each field is parsed with
    ''' Convert.ToDecimal under the current culture, so an empty or non-numeric field throws. Parsed
    ''' decimals keep two decimal places, e.g. "1234,50" plus "10,00" gives "1244,50" under a comma
    ''' culture.
    ''' </summary>
    Private Function SomarCampos(indiceInicial As Integer, numeroCampos As Integer, ByRef campos As String()) As String
        Dim nTotal As Decimal = 0
        For I As Integer = indiceInicial To numeroCampos
            nTotal += Convert.ToDecimal(campos(I))
        Next

        Return nTotal.ToString()
    End Function

    ''' <summary>
    ''' Entry point for the 2021 PDF report. It copies filter values into RelAnexo12MGDto and
    ''' delegates to modAnexo12, and it shares no fields with the CSV paths.
    ''' </summary>
    Public Sub GerarRelatorioBalancoOrcamentarioPdf2021(parFiltro As clsContainer)

        ' Sets a process-wide global before the report runs, and the value stays set after this
        ' call returns.
        glbSistema = enumSistema.TORRAVO_IA

        Dim locAnexo12 As New RelAnexo12MGDto

        locAnexo12.unidadeGestora = parFiltro.FieldByName("unidadeGestora").AsString
        locAnexo12.cdUgCriacao = parFiltro.FieldByName("cdUgCriacao").AsString
        locAnexo12.inGrupo = parFiltro.FieldByName("inGrupo").AsString
        ' The group code is read as an integer and then turned into text, so a value like "007" in
        ' the filter arrives as "7".
        locAnexo12.codigoGrupoUnidadeGestora = CStr(parFiltro.FieldByName("codigoGrupoUnidadeGestora").AsInteger)
        locAnexo12.descricaoGrupoUnidadeGestora = parFiltro.FieldByName("descricaoGrupoUnidadeGestora").AsString
        locAnexo12.uFPrefeitura = parFiltro.FieldByName("uFPrefeitura").AsString
        locAnexo12.instituicao = parFiltro.FieldByName("instituicao").AsShort
        locAnexo12.exercicio = parFiltro.FieldByName("exercicio").AsInteger
        locAnexo12.arquivoStimulsoft = parFiltro.FieldByName("arquivoStimulsoft").AsString
        locAnexo12.formaApresentarIntra = CType(parFiltro.FieldByName("formaApresentarIntra").AsInteger, GARMETIX.Financeira.Dominio.enumAnexo12Intraorcamentarias)
        locAnexo12.retornaNivelNoSQL = parFiltro.FieldByName("retornaNivelNoSQL").AsBoolean
        locAnexo12.codigoMoeada = parFiltro.FieldByName("codigoMoeada").AsInteger
        locAnexo12.milhares = parFiltro.FieldByName("milhares").AsBoolean
        locAnexo12.modelo = CType(parFiltro.FieldByName("modelo").AsInteger, GARMETIX.Financeira.Dominio.enumAnexo12Modelo)
        locAnexo12.prefixoPPA = parFiltro.FieldByName("prefixoPPA").AsString
        locAnexo12.exibirRestos = parFiltro.FieldByName("exibirRestos").AsBoolean
        locAnexo12.nivel = parFiltro.FieldByName("nivel").AsInteger
        ' The movement date comes from a global rather than the filter and is truncated to its
        ' date part.
        locAnexo12.dataMovimento = CDate(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).Date
        ' All three database names receive the same global ODBC name.
        locAnexo12.dataBaseMvtoODBC = glbDatabaseMvtoODBC
        locAnexo12.dataBaseMvto = glbDatabaseMvtoODBC
        locAnexo12.dataBase = glbDatabaseMvtoODBC
        locAnexo12.dataInicial = parFiltro.FieldByName("dataInicial").AsDate
        locAnexo12.dataFinal = parFiltro.FieldByName("dataFinal").AsDate
        locAnexo12.caminhoPdf = parFiltro.FieldByName("caminhoPdf").AsString
        ' The DTO property is filled from a filter field named diretorioExecutavel, not
        ' caminhoExecutavel.
        locAnexo12.caminhoExecutavel = parFiltro.FieldByName("diretorioExecutavel").AsString

        modAnexo12.GerarRelatorioBalancoOrcamentarioPdf2021(locAnexo12)

    End Sub

End Class
