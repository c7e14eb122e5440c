' Builds the SICONFI RREO Annex 4 report for the RPPS pension plans by filling one
' SULibrary.clsContainer field per report section and passing those containers to a report
' template. sub2018_ImprimeRelatorio first looks up the pension and financial UGs, then loads each
' plan per UG with query functions chosen by exercise. sub_ImprimeRelatorio_Anexo4 instead fetches
' one list of RegistroConsultaAnexo4 rows for glfCdUG and derives every section from it. In both
' routines, data goes into the glf fields first and the progress window is hidden. Only when
' glfGeracaoRelatorio is True are the containers named, registered and shown.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB.glbGenericas
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports CP.VariaveisGlobais
Imports SULibrary.modSULIB.glbGenericas.VariaveisImpressao
Imports CP.ConstantesGerais
Imports Torravo.CP.ConstantesSICONFI_RREO_ANEXO04
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports CP.Aplicacao.Negocio
Imports VBLibrary.VB6Methods
Partial Public Class clsSICONFI_RREO_ANEXO04

    '#69614 - Relatório SICONFI Anexo 4

    Private Sub sub2018_ImprimeRelatorio()
        ' Older Annex 4 path. The UG fields tested below are read right after supProcuraUGsRPPS
        ' runs. When both are -1, nothing is loaded, no window is shown and no report is produced.
        Dim lvpProgresso As SULibrary.clsProgresso
        Dim lvpRelatorio As SULibrary.clsRelatorioDesenvolvimento
        Dim lvListaParametro As String = ""
        lvpProgresso = New SULibrary.clsProgresso

        'Conforme Zendesk 1038 - Coloquei um local pra procurar as UGs do RPPS e atribui em variaveis Globais. 
        supProcuraUGsRPPS()

        ' The method enters when either field holds any value other than -1. Each plan is then
        ' loaded only when its own code is above -1, so a plan whose code is -1 leaves its
        ' containers as they were.
        If Me.glfcdUGRPPSPrevidenciaria <> -1 OrElse Me.glfcdUGRPPSFinanceira <> -1 Then
            '#69614 - Relatório SICONFI Anexo 4
            If (Not Me.glfGeracaoIA) Then
                ' The progress window is shown only for interactive runs. When glfGeracaoIA is
                ' True it is neither shown here nor hidden later, so both checks must stay paired.
                lvpProgresso.BotaoCancela = False
                lvpProgresso.TipoImagem = SULibrary.enuImagemProgresso.Ampulheta
                lvpProgresso.Titulo = "Aguarde"
                lvpProgresso.mensagem(1) = "Carregando Dados..."
                lvpProgresso.MostraJanela()
            End If

            ' so pode uma tela 24 ou tela 1; não pode ter a mesma ug para prev e financeira
            If Me.glfcdUGRPPSPrevidenciaria > -1 Then
                ''- first
                'ALTERAÇAO PARA 2019
                If modConstantesGerais.glbExercicio >= 2019 Then
                    ' From 2019 on, the 2019 query functions are used. A string column dsLinha is
                    ' added to each container right after it is fetched and before its total
                    ' routine runs. The result routine runs only after both totals.
                    Me.glfReceitas = fun2019_Plano_Previdenciario_Receita(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfReceitas.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2019_Total_ReceitasPP()

                    Me.glfDespesas = fun2019_Plano_Previdenciario_Despesa(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfDespesas.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2019_Total_DespesasPP()

                    sub2019_Resultado_PrevidenciarioPP()
                Else 'Exercicios 2018 para baixo
                    ' Exercises up to 2018 use the 2018 functions in the same order: fetch, add
                    ' dsLinha, total, and finally the result routine.
                    Me.glfReceitas = fun2018_Plano_Previdenciario_Receita(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfReceitas.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2018_Total_ReceitasPP()

                    Me.glfDespesas = fun2018_Plano_Previdenciario_Despesa(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfDespesas.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2018_Total_DespesasPP()

                    sub2018_Resultado_PrevidenciarioPP()
                End If
                '-2
                Me.glfArrecadadoExAnt = fun2018_Plano_Previdenciario_Recurso_Arrecadado_ExAnt(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)

                '-3
                Me.glfReservas = fun2018_Plano_Previdenciario_Reserva_RPPS(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)

                ' The Arrecadado ex-ant and Reservas sections just above use the 2018 functions
                ' for every exercise. Only Aportes and Bens switch to 2019 versions, keyed on the
                ' same glbExercicio >= 2019 test.
                If modConstantesGerais.glbExercicio >= 2019 Then
                    '-4
                    Me.glfAportes = fun2019_Plano_Previdenciario_Aporte_RPPS(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)

                    '-5
                    Me.glfBens = fun2019_Plano_Previdenciario_BensDireitos_RPPS(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)
                Else 'Exercicios 2018 para baixo
                    Me.glfAportes = fun2018_Plano_Previdenciario_Aporte_RPPS(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)

                    Me.glfBens = fun2018_Plano_Previdenciario_BensDireitos_RPPS(Me.glfcdUGRPPSPrevidenciaria, Me.glfDtMesInicial, Me.glfDtMesFinal)
                End If
            End If
            ''- end 

            If Me.glfcdUGRPPSFinanceira > -1 Then
                ''cpf
                'ALTERAÇAO PARA 2019
                If modConstantesGerais.glbExercicio >= 2019 Then

                    ' The financial plan follows the pension plan's sequence but loads no
                    ' Arrecadado, Reservas or Bens section. Its Aportes container is fetched
                    ' inside each year branch rather than after it.
                    Me.glfReceitasPF = fun2019_Plano_Financeiro_Receita(Me.glfcdUGRPPSFinanceira, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfReceitasPF.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2019_Total_ReceitasPF()

                    Me.glfDespesasPF = fun2019_Plano_Financeiro_Despesa(Me.glfcdUGRPPSFinanceira, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfDespesasPF.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2019_Total_DespesasPF()

                    sub2019_Resultado_PrevidenciarioPF()

                    Me.glfAportesPF = fun2019_Plano_Financeiro_Aporte_RPPS(Me.glfcdUGRPPSFinanceira, Me.glfDtMesInicial, Me.glfDtMesFinal)
                Else 'Exercicios 2018 para baixo

                    Me.glfReceitasPF = fun2018_Plano_Financeiro_Receita(Me.glfcdUGRPPSFinanceira, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfReceitasPF.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2018_Total_ReceitasPF()

                    Me.glfDespesasPF = fun2018_Plano_Financeiro_Despesa(Me.glfcdUGRPPSFinanceira, Me.glfDtMesInicial, Me.glfDtMesFinal)
                    Me.glfDespesasPF.AddField("dsLinha", SULibrary.enuContainerDataType.cntString)
                    sub2018_Total_DespesasPF()

                    sub2018_Resultado_PrevidenciarioPF()

                    Me.glfAportesPF = fun2018_Plano_Financeiro_Aporte_RPPS(Me.glfcdUGRPPSFinanceira, Me.glfDtMesInicial, Me.glfDtMesFinal)
                End If
            End If

            ' The window is closed before the report is built, so it is gone even when report
            ' generation is off or publishing the signers fails.
            If (Not Me.glfGeracaoIA) Then
                lvpProgresso.EscondeJanela()
            End If


            ' When glfGeracaoRelatorio is False, the method stops here, leaving the loaded
            ' containers in the fields.
            If Me.glfGeracaoRelatorio = True Then
                Dim lvDtInicioTrimestre As Date
                Dim lvDtFinalTrimestre As Date
                ' fugPublicaTB receives the empty parameter string and returns the list that is
                ' both passed to FugPublicarAssinantesRelatorio and assigned to
                ' lvpRelatorio.Parametros.
                lvListaParametro = fugPublicaTB(lvListaParametro, glbExercicio, 4, 5, 4, lvDtInicioTrimestre, lvDtFinalTrimestre, Me.glfCdUG)

                ' The period is built as a day/month/year string, and Val drops leading zeros.
                ' With glfDtMesInicial "03", glfDtMesFinal "06" and exercise 2019, the strings are
                ' "01/3/2019" and "01/6/2019". The second goes through fugRetornaUltimoDiaMes to
                ' give the end date.
                lvpRelatorio = fugCreateDevReport(Me.glfCdRelatorio, "CPRE305.MRT", Val(Me.glfCdUG), CDate6("01/" & Val(Me.glfDtMesInicial) & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & Val(Me.glfDtMesFinal) & "/" & glbExercicio)), Me.glfCaminhosistema, SULibrary.enuOrientacao.Retrato, False, 0, 0, #12/30/1899#)
                ' Variables, containers and the viewer are set up only when publishing the signers
                ' returns True. Otherwise the created report is never shown.
                If FugPublicarAssinantesRelatorio(lvpRelatorio, Me.glfCdRelatorio, Val(Me.glfCdUG), lvListaParametro) = True Then

                    lvpRelatorio.ConfiguraVariavel("cdUG", CStr(Val(Me.glfCdUG)))
                    lvpRelatorio.ConfiguraVariavel("dtAnoExercicio", CStr(Year(glbDtMovimento)))
                    lvpRelatorio.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA & "PPA")
                    lvpRelatorio.ConfiguraVariavel("nmCliente", glbGenericas.NomeCliente & "-" & glbUFPrefeitura)
                    lvpRelatorio.ConfiguraVariavel("dsPeriodo", funRetornaPeriodoPorExtenso())
                    lvpRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())
                    ' chkMilhares is 1000 when glfChkMilharesValues is 1 and 1 for any other
                    ' value. The mask choice below uses the same test.
                    lvpRelatorio.ConfiguraVariavel("chkMilhares", CStr(If(Me.glfChkMilharesValues = 1, 1000, 1)))
                    If Me.glfChkMilharesValues = 1 Then
                        ' Each mask has three sections separated by semicolons: positive, negative
                        ' and zero. Here -1234 prints as (1,234) and zero as a dash, with
                        ' separators following the current culture. The other mask keeps two
                        ' decimals, so 1234.5 prints as 1,234.50.
                        lvpRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0;(#,##0);- }")
                    Else
                        lvpRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0.00;(#,##0.00);- }")
                    End If

                    lvpRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(Me.glfCdUG, True))
                    lvpRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
                    lvpRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())

                    lvDtInicioTrimestre = CDate6("01/" & Me.glfDtMesInicial & "/" & glbExercicio)
                    lvDtFinalTrimestre = fugRetornaUltimoDiaMes(CDate("01/" & Me.glfDtMesFinal & "/" & glbExercicio))

                    lvpRelatorio.Parametros = lvListaParametro

                    ' glfResultadoPrevidenciarioPP and glfResultadoPrevidenciarioPF are not
                    ' assigned in this method. Every container is named and added whichever UGs
                    ' were loaded, so each of these fields must hold an object by this point.
                    Me.glfReceitas.Name = "ReceitasPP"
                    Me.glfDespesas.Name = "DespesasPP"
                    Me.glfResultadoPrevidenciarioPP.Name = "ResultadoPrevidenciarioPP"
                    Me.glfArrecadadoExAnt.Name = "ArrecadadoExAnt"
                    Me.glfReservas.Name = "Reservas"
                    Me.glfAportes.Name = "AportesPP"
                    Me.glfBens.Name = "Bens"
                    Me.glfReceitasPF.Name = "ReceitasPF"
                    Me.glfDespesasPF.Name = "DespesasPF"
                    Me.glfResultadoPrevidenciarioPF.Name = "ResultadoPrevidenciarioPF"
                    Me.glfAportesPF.Name = "AportesPF"

                    ' The keys here carry an XML_ prefix, so they differ from each container's
                    ' Name. sub_ImprimeRelatorio_Anexo4 uses the bare names for both.
                    lvpRelatorio.AdicionaContainer("XML_ReceitasPP", Me.glfReceitas)
                    lvpRelatorio.AdicionaContainer("XML_DespesasPP", Me.glfDespesas)
                    lvpRelatorio.AdicionaContainer("XML_ResultadoPrevidenciarioPP", Me.glfResultadoPrevidenciarioPP)
                    lvpRelatorio.AdicionaContainer("XML_ArrecadadoExAnt", Me.glfArrecadadoExAnt)
                    lvpRelatorio.AdicionaContainer("XML_Reservas", Me.glfReservas)
                    lvpRelatorio.AdicionaContainer("XML_AportesPP", Me.glfAportes)
                    lvpRelatorio.AdicionaContainer("XML_Bens", Me.glfBens)
                    lvpRelatorio.AdicionaContainer("XML_ReceitasPF", Me.glfReceitasPF)
                    lvpRelatorio.AdicionaContainer("XML_DespesasPF", Me.glfDespesasPF)
                    lvpRelatorio.AdicionaContainer("XML_ResultadoPrevidenciarioPF", Me.glfResultadoPrevidenciarioPF)
                    lvpRelatorio.AdicionaContainer("XML_AportesPF", Me.glfAportesPF)
                    ' The report is shown only after all eleven containers have been registered.
                    lvpRelatorio.MostraRelatorio()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Newer Annex 4 path. It does not look up RPPS UGs. It fetches one row list for glfCdUG and
    ''' glfDtMesFinal and builds every section from that list, using constant sets chosen by
    ''' exercise.
    ''' </summary>
    Private Sub sub_ImprimeRelatorio_Anexo4()
        Dim lvpProgresso As SULibrary.clsProgresso
        Dim lvpRelatorio As SULibrary.clsRelatorioDesenvolvimento
        Dim lvListaParametro As String = ""
        lvpProgresso = New SULibrary.clsProgresso

        If (Not Me.glfGeracaoIA) Then
            lvpProgresso.BotaoCancela = False
            lvpProgresso.TipoImagem = SULibrary.enuImagemProgresso.Ampulheta
            lvpProgresso.Titulo = "Aguarde"
            lvpProgresso.mensagem(1) = "Carregando Dados..."
            lvpProgresso.MostraJanela()
        End If

        Dim lvDtInicioTrimestre As Date
        Dim lvDtFinalTrimestre As Date
        Dim lvNomeRelatorio As String
        Dim lvListaValores As List(Of RegistroConsultaAnexo4)

        ' The exercise selects the template, the query and whether the Prev section exists. 2022
        ' and later use the 2022 pair, exactly 2021 uses the 2021 pair, and any other year uses
        ' the 2020 pair. Prev receitas, despesas and result are built only for 2021 and later, and
        ' the result takes the two containers just built.
        If modConstantesGerais.glbExercicio >= 2022 Then
            lvNomeRelatorio = "Anexo4REEO_2022.MRT"
            lvListaValores = funBuscaValoresAnexo4_2022(Me.glfCdUG, Me.glfDtMesFinal)

            '#69614 - Relatório SICONFI Anexo 4
            Me.glfReceitasPrev = fun_Receita_previdenciaria(lvListaValores)
            Me.glfDespesasPrev = fun_Despesa_previdenciaria(lvListaValores)
            Me.glfResultadoPrevidenciarioPrev = sub_Resultado_PrevidenciarioPrev(Me.glfReceitasPrev, Me.glfDespesasPrev)
        ElseIf modConstantesGerais.glbExercicio = 2021 Then
            lvNomeRelatorio = "Anexo4REEO_2021.MRT"
            lvListaValores = funBuscaValoresAnexo4_2021(Me.glfCdUG, Me.glfDtMesFinal)

            '#69614 - Relatório SICONFI Anexo 4
            Me.glfReceitasPrev = fun_Receita_previdenciaria(lvListaValores)
            Me.glfDespesasPrev = fun_Despesa_previdenciaria(lvListaValores)
            Me.glfResultadoPrevidenciarioPrev = sub_Resultado_PrevidenciarioPrev(Me.glfReceitasPrev, Me.glfDespesasPrev)
        Else 'Exercicios 2020 para baixo
            ' For 2020 and earlier the Prev fields are not touched in this call. Every later use
            ' of them therefore sits behind a glbExercicio >= 2021 test.
            lvNomeRelatorio = "Anexo4REEO_2020.MRT"
            lvListaValores = funBuscaValoresAnexo4_2020(Me.glfCdUG, Me.glfDtMesFinal)
        End If
        'Plano Previdenciário
        Me.glfReceitas = fun_Plano_Previdenciario_Receita(lvListaValores)
        ' Each plan's result is built from that plan's receita and despesa containers, so those
        ' two must be assigned first.
        Me.glfDespesas = fun_Plano_Previdenciario_Despesa(lvListaValores)
        Me.glfResultadoPrevidenciarioPP = sub_Resultado_PrevidenciarioPP(Me.glfReceitas, Me.glfDespesas)

        ' Reserves, contributions, assets and prior-year collections are all derived from the same
        ' lvListaValores.
        Me.glfReservas = fun_Plano_Previdenciario_Reserva_RPPS(lvListaValores)
        Me.glfAportes = fun_Plano_Previdenciario_Aporte_RPPS(lvListaValores)
        Me.glfBens = fun_Plano_Previdenciario_BensDireitos_RPPS(lvListaValores)
        Me.glfArrecadadoExAnt = fun_Plano_Previdenciario_Recurso_Arrecadado_ExAnt(lvListaValores)

        'Plano Financeiro
        Me.glfReceitasPF = fun_Plano_Financeiro_Receita(lvListaValores)
        ' The financial plan follows the same order: receita, then despesa, then the result from
        ' both, and finally Aportes from the row list.
        Me.glfDespesasPF = fun_Plano_Financeiro_Despesa(lvListaValores)
        Me.glfResultadoPrevidenciarioPF = sub_Resultado_PrevidenciarioPF(Me.glfReceitasPF, Me.glfDespesasPF)
        Me.glfAportesPF = fun_Plano_Financeiro_Aporte_RPPS(lvListaValores)

        'Bens e Direito do Fundo Garantidor e Admin.
        If modConstantesGerais.glbExercicio >= 2022 Then
            ' The distribution-fund and administration asset tables exist only from 2022. For
            ' earlier years these fields are neither set here nor added to the report.
            Me.glfBensDireitosFundoReparticao = FunBensDireitosFundoReparticaoRPPS(lvListaValores)
            Me.glfBensDireitosAdm = FunBensDireitosAdministracaoRPPS(lvListaValores)
        End If
        'Administração
        Me.glfReceitasADM = fun_Adiministracao_Receita(lvListaValores)
        ' The administration result follows the same rule: receita and despesa first, then
        ' sub_Resultado_PrevidenciarioADM with both.
        Me.glfDespesasADM = fun_Adiministracao_Despesa(lvListaValores)
        Me.glfResultadoPrevidenciarioADM = sub_Resultado_PrevidenciarioADM(Me.glfReceitasADM, Me.glfDespesasADM)
        ' The window is hidden before the report step, matching the show condition above.
        If (Not Me.glfGeracaoIA) Then
            lvpProgresso.EscondeJanela()
        End If

        If Me.glfGeracaoRelatorio = True Then

            ' This takes the same fugPublicaTB arguments as the older routine, and the result is
            ' again passed both to FugPublicarAssinantesRelatorio and to Parametros.
            lvListaParametro = fugPublicaTB(lvListaParametro, glbExercicio, 4, 5, 4, lvDtInicioTrimestre, lvDtFinalTrimestre, Me.glfCdUG)

            ' The template is the year-chosen lvNomeRelatorio. The path argument is an empty
            ' string, where the older routine passes glfCaminhosistema. The dates are built with
            ' the same string construction.
            lvpRelatorio = fugCreateDevReport(Me.glfCdRelatorio, lvNomeRelatorio, Val(Me.glfCdUG), CDate6("01/" & Val(Me.glfDtMesInicial) & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & Val(Me.glfDtMesFinal) & "/" & glbExercicio)), "", SULibrary.enuOrientacao.Retrato, False, 0, 0, #12/30/1899#)
            If FugPublicarAssinantesRelatorio(lvpRelatorio, Me.glfCdRelatorio, Val(Me.glfCdUG), lvListaParametro) = True Then

                lvpRelatorio.ConfiguraVariavel("cdUG", CStr(Val(Me.glfCdUG)))
                lvpRelatorio.ConfiguraVariavel("dtAnoExercicio", CStr(Year(glbDtMovimento)))
                lvpRelatorio.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA & "PPA")
                lvpRelatorio.ConfiguraVariavel("nmCliente", glbGenericas.NomeCliente & "-" & glbUFPrefeitura)
                lvpRelatorio.ConfiguraVariavel("dsPeriodo", funRetornaPeriodoPorExtenso())
                lvpRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())
                lvpRelatorio.ConfiguraVariavel("chkMilhares", CStr(If(Me.glfChkMilharesValues = 1, 1000, 1)))
                If Me.glfChkMilharesValues = 1 Then
                    lvpRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0;(#,##0);- }")
                Else
                    lvpRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0.00;(#,##0.00);- }")
                End If

                lvpRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(Me.glfCdUG, True))
                lvpRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")

                ' dsFonte is set a second time, with the same value, only for exercises from 2021.
                If modConstantesGerais.glbExercicio >= 2021 Then
                    lvpRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())
                End If

                lvDtInicioTrimestre = CDate6("01/" & Me.glfDtMesInicial & "/" & glbExercicio)
                lvDtFinalTrimestre = fugRetornaUltimoDiaMes(CDate("01/" & Me.glfDtMesFinal & "/" & glbExercicio))

                lvpRelatorio.Parametros = lvListaParametro


                'Plano Previdenciário
                Me.glfReceitas.Name = "ReceitasPP"
                Me.glfDespesas.Name = "DespesasPP"
                Me.glfResultadoPrevidenciarioPP.Name = "ResultadoPrevidenciarioPP"
                Me.glfArrecadadoExAnt.Name = "ArrecadadoExAnt"
                Me.glfReservas.Name = "Reservas"
                Me.glfAportes.Name = "AportesPP"
                Me.glfBens.Name = "Bens"

                'Plano Financeiro
                Me.glfReceitasPF.Name = "ReceitasPF"
                Me.glfDespesasPF.Name = "DespesasPF"
                Me.glfResultadoPrevidenciarioPF.Name = "ResultadoPrevidenciarioPF"
                Me.glfAportesPF.Name = "AportesPF"

                'Administração
                Me.glfReceitasADM.Name = "ReceitasADM"
                Me.glfDespesasADM.Name = "DespesasADM"
                Me.glfResultadoPrevidenciarioADM.Name = "ResultadoPrevidenciarioADM"

                '#69614 - Relatório SICONFI Anexo 4
                If modConstantesGerais.glbExercicio >= 2021 Then
                    'Previdenciário
                    Me.glfReceitasPrev.Name = "ReceitasPREV"
                    Me.glfDespesasPrev.Name = "DespesasPREV"
                    Me.glfResultadoPrevidenciarioPrev.Name = "ResultadoPrevidenciarioPREV"
                End If

                ' Containers are keyed by the same names given to them just above, without the
                ' XML_ prefix.
                lvpRelatorio.AdicionaContainer("ReceitasPP", Me.glfReceitas)
                lvpRelatorio.AdicionaContainer("DespesasPP", Me.glfDespesas)
                lvpRelatorio.AdicionaContainer("ArrecadadoExAnt", Me.glfArrecadadoExAnt)
                lvpRelatorio.AdicionaContainer("ResultadoPrevidenciarioPP", Me.glfResultadoPrevidenciarioPP)
                lvpRelatorio.AdicionaContainer("Reservas", Me.glfReservas)
                lvpRelatorio.AdicionaContainer("AportesPP", Me.glfAportes)
                lvpRelatorio.AdicionaContainer("Bens", Me.glfBens)
                lvpRelatorio.AdicionaContainer("ReceitasPF", Me.glfReceitasPF)
                lvpRelatorio.AdicionaContainer("DespesasPF", Me.glfDespesasPF)
                lvpRelatorio.AdicionaContainer("ResultadoPrevidenciarioPF", Me.glfResultadoPrevidenciarioPF)
                lvpRelatorio.AdicionaContainer("AportesPF", Me.glfAportesPF)
                lvpRelatorio.AdicionaContainer("ReceitasADM", Me.glfReceitasADM)
                lvpRelatorio.AdicionaContainer("DespesasADM", Me.glfDespesasADM)
                lvpRelatorio.AdicionaContainer("ResultadoPrevidenciarioADM", Me.glfResultadoPrevidenciarioADM)
                ' This uses the same 2021 cutoff as where the Prev containers were built. For 2020
                ' and earlier those fields are never filled by this routine.
                If modConstantesGerais.glbExercicio >= 2021 Then
                    lvpRelatorio.AdicionaContainer("ReceitasPrev", Me.glfReceitasPrev)
                    lvpRelatorio.AdicionaContainer("DespesasPrev", Me.glfDespesasPrev)
                    lvpRelatorio.AdicionaContainer("ResultadoPrevidenciarioPrev", Me.glfResultadoPrevidenciarioPrev)
                End If
                ' Naming and adding happen together under the same 2022 test that guards building
                ' these two fields.
                If modConstantesGerais.glbExercicio >= 2022 Then
                    'Bens e Direito do Fundo Garantidor e Admin.
                    Me.glfBensDireitosFundoReparticao.Name = "BensDireitosFundoReparticao"
                    Me.glfBensDireitosAdm.Name = "BensDireitosAdm"
                    lvpRelatorio.AdicionaContainer("BensDireitosFundoReparticao", Me.glfBensDireitosFundoReparticao)
                    lvpRelatorio.AdicionaContainer("BensDireitosAdm", Me.glfBensDireitosAdm)
                End If

                ' The report is shown only after every container for the selected exercise has
                ' been registered.
                lvpRelatorio.MostraRelatorio()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the administration result through funContraoiLinhaResultado. By exercise, it picks a
    ''' result line number, its printed label, two more line numbers and a column-formula
    ''' dictionary. From 2021 to 2022 all three numbers rise by 11: 179 to 190, 165 to 176 and 178
    ''' to 189. Before 2021 they are 214, 201 and 213.
    ''' </summary>
    Private Function sub_Resultado_PrevidenciarioADM(ByVal parListaValoresReceita As SULibrary.clsContainer, ByVal parListaValoresDespesa As SULibrary.clsContainer) As SULibrary.clsContainer
        If modConstantesGerais.glbExercicio >= 2022 Then
            'Alterada as fórmulas Exercícios 2022 - #77094
            Return funContraoiLinhaResultado(parListaValoresReceita, parListaValoresDespesa, 190, "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)²", 176, 189, cntDicListaColunaFormulaResultado22)
        ElseIf modConstantesGerais.glbExercicio = 2021 Then
            ' The 2021 label matches 2022, including the trailing ², while the fallback label has
            ' no such mark.
            Return funContraoiLinhaResultado(parListaValoresReceita, parListaValoresDespesa, 179, "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)²", 165, 178, cntDicListaColunaFormulaResultado21)
        Else
            Return funContraoiLinhaResultado(parListaValoresReceita, parListaValoresDespesa, 214, "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)", 201, 213, cntDicListaColunaFormulaResultado)
        End If
    End Function

    ''' <summary>
    ''' Only sub_ImprimeRelatorio_Anexo4 calls this, under its 2022 test, and only the 22 constant
    ''' sets are used.
    ''' </summary>
    Private Function FunBensDireitosAdministracaoRPPS(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As SULibrary.clsContainer
        Dim lvContainer1, lvContainer2 As SULibrary.clsContainer
        ' Both tables share the same columns and line dictionary but differ in fund sources,
        ' account dictionaries and subtraction dictionaries. The second table uses the _Regra2
        ' sets.
        lvContainer1 = funConstroiQuadroConta(parListaValores, cntListaRelColQuadroBensDireitosAdministracaoRPPS22, cntListaFonteRecursoQuadroBensDireitosAdministracaoRPPS22, cntDicLinhaQuadroBensDireitosAdministracaoRPPS22, cntDicListaContaQuadroBensDireitosAdministracaoRPPS22, cntDicListaContaQuadroBensDireitosAdministracaoRPPS_Subtrair22)
        lvContainer2 = funConstroiQuadroConta(parListaValores, cntListaRelColQuadroBensDireitosAdministracaoRPPS22, cntListaFonteRecursoQuadroBensDireitosAdministracaoRPPS22_Regra2, cntDicLinhaQuadroBensDireitosAdministracaoRPPS22, cntDicListaContaQuadroBensDireitosAdministracaoRPPS22_Regra2, cntDicListaQuadroContaBensDireitosAdministracaoRPPS_Subtrair22_Regra2)
        ' The two tables are combined over the cntListaRelColQuadroBensDireitosRPPS22 column list.
        SomaValorContainers(lvContainer1, lvContainer2, cntListaRelColQuadroBensDireitosRPPS22)
        ' Only lvContainer1 is returned, so the combined figures are whatever SomaValorContainers
        ' leaves in it. lvContainer2 goes out of scope here.
        Return lvContainer1
    End Function

    ''' <summary>
    ''' Each exercise band passes six matching constants to funConstroiQuadroNatureza: despesa
    ''' columns, fund sources, fund complements, line dictionary, nature lists and the _Subtrair
    ''' nature lists.
    ''' </summary>
    Private Function fun_Adiministracao_Despesa(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As SULibrary.clsContainer
        ' 2022 and later use the 22 set, exactly 2021 the 21 set, and every other year the
        ' unsuffixed set. This is the same banding as sub_Resultado_PrevidenciarioADM.
        If modConstantesGerais.glbExercicio >= 2022 Then
            Return funConstroiQuadroNatureza(parListaValores, cntListaRelColComContaQuadroDespesa22, cntListaFonteRecursoQuadroDespesaADM22, cntListaComplementoFonteQuadroDespesaADM22, cntDicLinhaQuadroDespesaADM22, cntDicListaNaturezaQuadroDespesaADM22, cntDicListaNaturezaQuadroDespesaADM_Subtrair22)
        ElseIf modConstantesGerais.glbExercicio = 2021 Then
            Return funConstroiQuadroNatureza(parListaValores, cntListaRelColComContaQuadroDespesa21, cntListaFonteRecursoQuadroDespesaADM21, cntListaComplementoFonteQuadroDespesaADM21, cntDicLinhaQuadroDespesaADM21, cntDicListaNaturezaQuadroDespesaADM21, cntDicListaNaturezaQuadroDespesaADM_Subtrair21)
        Else
            Return funConstroiQuadroNatureza(parListaValores, cntListaRelColComContaQuadroDespesa, cntListaFonteRecursoQuadroDespesaADM, cntListaComplementoFonteQuadroDespesaADM, cntDicLinhaQuadroDespesaADM, cntDicListaNaturezaQuadroDespesaADM, cntDicListaNaturezaQuadroDespesaADM_Subtrair)
        End If
    End Function

    ''' <summary>
    ''' This is the receita counterpart of fun_Adiministracao_Despesa, with the same banding and
    ''' argument order but the receita column lists. Its container is the first argument to
    ''' sub_Resultado_PrevidenciarioADM.
    ''' </summary>
    Private Function fun_Adiministracao_Receita(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As SULibrary.clsContainer
        If modConstantesGerais.glbExercicio >= 2022 Then
            Return funConstroiQuadroNatureza(parListaValores, cntListaRelColComContaQuadroReceita22, cntListaFonteRecursoQuadroReceitaADM22, cntListaComplementoFonteQuadroReceitaADM22, cntDicLinhaQuadroReceitaADM22, cntDicListaNaturezaQuadroReceitaADM22, cntDicListaNaturezaQuadroReceitaADM_Subtrair22)
        ElseIf modConstantesGerais.glbExercicio = 2021 Then
            Return funConstroiQuadroNatureza(parListaValores, cntListaRelColComContaQuadroReceita21, cntListaFonteRecursoQuadroReceitaADM21, cntListaComplementoFonteQuadroReceitaADM21, cntDicLinhaQuadroReceitaADM21, cntDicListaNaturezaQuadroReceitaADM21, cntDicListaNaturezaQuadroReceitaADM_Subtrair21)
        Else
            Return funConstroiQuadroNatureza(parListaValores, cntListaRelColComContaQuadroReceita, cntListaFonteRecursoQuadroReceitaADM, cntListaComplementoFonteQuadroReceitaADM, cntDicLinhaQuadroReceitaADM, cntDicListaNaturezaQuadroReceitaADM, cntDicListaNaturezaQuadroReceitaADM_Subtrair)
        End If
    End Function
End Class
