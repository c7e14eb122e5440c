' Builds the revenue and deduction rows of the annex 3 net current revenue (RCL) statement over a
' rolling twelve-month window that ends at the chosen month. GerarRelatorio_2018 stores its
' arguments in class fields, builds the twelve-row month table glfMesAno, writes a consultation
' log and reads the footer settings. It then shapes the containers, loads revenue and deduction
' data and hands them to the generator routines. From exercise 2020 on it also subtracts federal
' transfers for individual and bench amendments, producing the adjusted totals V and VII, before
' ordering the rows and running the deduction and RCL totalling. Per-line values travel in arrays
' indexed 1 to 12 by glfMesAno's Indice, with slot 13 holding the twelve-month sum and slot 14 the
' updated forecast, so glfMesAno must be filled before any amendment routine runs.
Imports System.Math
Imports SULibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class clsSICONFI_RREO_ANEXO03
    'Definir as variáveis globais aqui.  

#Region "Relatório - Metodos de Montagem"
    ''' <summary>
    ''' Gives the revenue and deduction containers the same column layout: ordering keys, twelve
    ''' monthly value columns, a twelve-month total, the updated forecast and a description. Only
    ''' the revenue container also gets cdContaDeducao.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo03(ByVal parclsRREOAnexo03_Receitas As SULibrary.clsContainer,
                                                             ByVal parclsRREOAnexo03_Deducoes As SULibrary.clsContainer)
        parclsRREOAnexo03_Receitas.AddField("chave", SULibrary.enuContainerDataType.CTN_INT32) 'Ordenação
        parclsRREOAnexo03_Receitas.AddField("nrLinha", SULibrary.enuContainerDataType.CTN_INT32) 'Ordenação
        parclsRREOAnexo03_Receitas.AddField("MR11", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR10", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR09", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR08", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR07", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR06", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR05", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR04", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR03", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR02", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR01", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("MR", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("TotalUltimos12Meses", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("PrevisaoAtualizadaAnoCorrente", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Receitas.AddField("Especificacao", SULibrary.enuContainerDataType.CTN_STRING)
        parclsRREOAnexo03_Receitas.AddField("cdContaDeducao", SULibrary.enuContainerDataType.CTN_INT32)

        parclsRREOAnexo03_Deducoes.AddField("chave", SULibrary.enuContainerDataType.CTN_INT32) 'Ordenação
        parclsRREOAnexo03_Deducoes.AddField("nrLinha", SULibrary.enuContainerDataType.CTN_INT32) 'Ordenação
        parclsRREOAnexo03_Deducoes.AddField("MR11", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR10", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR09", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR08", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR07", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR06", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR05", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR04", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR03", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR02", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR01", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("MR", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("TotalUltimos12Meses", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("PrevisaoAtualizadaAnoCorrente", SULibrary.enuContainerDataType.CTN_CURRENCY)
        parclsRREOAnexo03_Deducoes.AddField("Especificacao", SULibrary.enuContainerDataType.CTN_STRING)

        ' The divergence container is shaped only when it exists and has no fields yet, so a
        ' container that already has its columns is left as it is.
        If Not glfDivergenciasRCL Is Nothing AndAlso glfDivergenciasRCL.FieldCount = 0 Then
            glfDivergenciasRCL.AddField("TipoDado", SULibrary.enuContainerDataType.CTN_STRING)
            glfDivergenciasRCL.AddField("TipoAnexo", SULibrary.enuContainerDataType.CTN_STRING)
            glfDivergenciasRCL.AddField("Valor1", SULibrary.enuContainerDataType.CTN_CURRENCY)
            glfDivergenciasRCL.AddField("Valor2", SULibrary.enuContainerDataType.CTN_CURRENCY)
            glfDivergenciasRCL.AddField("Valor3", SULibrary.enuContainerDataType.CTN_CURRENCY)
            glfDivergenciasRCL.AddField("Valor4", SULibrary.enuContainerDataType.CTN_CURRENCY)
        End If
    End Sub

    ''' <summary>
    ''' Adds up the amendment revenue whose complement code appears in "3110,3140". Values go into
    ''' glfTotalEmendasUniao_IV by window position and into glfTotalEmendasIndividuaisMensais by
    ''' calendar month. Both arrays are re-dimensioned here, which zeroes them, so this call must
    ''' come before subCalcularEmendasParlamentaresIndividuaisNivel171808, which adds onto them.
    ''' </summary>
    Private Sub subCalcularEmendasParlamentaresIndividuais(ByVal parListaValoresEmendasRCLDTO As List(Of ValoresEmendasRCLDTO))

        ' Matching is a substring search for the complement code inside this text, not a
        ' comparison against each comma-separated code.
        Dim chave1608 As String = "3110,3140"
        ' Slots 1 to 12 follow glfMesAno's Indice, 13 is the window total and 14 the updated
        ' forecast; slot 0 is never written.
        ReDim glfTotalEmendasUniao_IV(14)
        ' Indexed by calendar month 1 to 12 rather than by window position; within a twelve-month
        ' window each calendar month occurs once.
        ReDim glfTotalEmendasIndividuaisMensais(12)

        ' With an empty list the arrays stay zeroed and the individual total becomes zero.
        If parListaValoresEmendasRCLDTO.Count > 0 Then
            'Exto de 1 -Transferências obrigatórias da União relativas às emendas
            'individuais (art. 166-A, § 1º, da CF) (IV)
            glfMesAno.MoveFirst()
            ' The whole list is scanned for each window month, so an item counts only if its year
            ' and month fall inside the window.
            While Not glfMesAno.EOF
                For Each item As ValoresEmendasRCLDTO In parListaValoresEmendasRCLDTO
                    If item.dtAno = glfMesAno.FieldByName("Ano").AsShort AndAlso item.dtMes = glfMesAno.FieldByName("Mes").AsShort AndAlso chave1608.IndexOf(item.CD_COMPLEMENTO) >= 0 Then
                        glfTotalEmendasUniao_IV(glfMesAno.FieldByName("Indice").AsInteger) += item.vlArrecadacaoReceitaLiquida
                        glfTotalEmendasIndividuaisMensais(item.dtMes) += item.vlArrecadacaoReceitaLiquida
                        ' Example: an item of 500.00 dated May 2020, with May 2020 at Indice 1,
                        ' adds 500.00 to slot 1, to calendar slot 5 and to the window total in
                        ' slot 13.
                        glfTotalEmendasUniao_IV(13) += item.vlArrecadacaoReceitaLiquida
                    End If
                Next

                glfMesAno.MoveNext()
            End While

            ' The forecast is summed over every matching item whatever its month, so items outside
            ' the window still count here.
            glfTotalEmendasUniao_IV(14) = parListaValoresEmendasRCLDTO.Where(Function(a) chave1608.IndexOf(a.CD_COMPLEMENTO) >= 0).ToList().Sum(Function(a) a.vlPrevisaoAtualizadaReceita)
        End If

        ' The level 1.7.1.8.08 routine later overwrites this scalar with the combined total.
        glfTotalEmendasIndividual = glfTotalEmendasUniao_IV(13)

    End Sub

    ''' <summary>
    ''' Adds the revenue rows copied from category 1.7.1.8.08 onto the individual-amendment arrays.
    ''' No complement filter is applied and nothing is re-dimensioned, so it relies on
    ''' subCalcularEmendasParlamentaresIndividuais having sized and zeroed the arrays first.
    ''' </summary>
    Private Sub subCalcularEmendasParlamentaresIndividuaisNivel171808(ByVal parListaValoresEmendasRCL As SULibrary.clsContainer)

        If parListaValoresEmendasRCL.Count > 0 Then
            'Exto de 1 -Transferências obrigatórias da União relativas às emendas
            'individuais (art. 166-A, § 1º, da CF) (IV)
            glfMesAno.MoveFirst()
            While Not glfMesAno.EOF
                ' The container cursor is rewound for each window month because the inner loop
                ' leaves it at EOF.
                parListaValoresEmendasRCL.MoveFirst()
                While Not parListaValoresEmendasRCL.EOF
                    If parListaValoresEmendasRCL.FieldByName("dtAno").AsShort = glfMesAno.FieldByName("Ano").AsShort AndAlso parListaValoresEmendasRCL.FieldByName("dtMes").AsShort = glfMesAno.FieldByName("Mes").AsShort Then
                        glfTotalEmendasUniao_IV(glfMesAno.FieldByName("Indice").AsInteger) += parListaValoresEmendasRCL.FieldByName("vlArrecadada").AsCurrency
                        glfTotalEmendasIndividuaisMensais(parListaValoresEmendasRCL.FieldByName("dtMes").AsShort) += parListaValoresEmendasRCL.FieldByName("vlArrecadada").AsCurrency
                        glfTotalEmendasUniao_IV(13) += parListaValoresEmendasRCL.FieldByName("vlArrecadada").AsCurrency
                    End If
                    parListaValoresEmendasRCL.MoveNext()
                End While

                glfMesAno.MoveNext()
            End While

            ' Unlike the DTO routine, this adds to slot 14 instead of assigning it, so the
            ' forecast combines both sources.
            glfTotalEmendasUniao_IV(14) += parListaValoresEmendasRCL.FieldByName("vlPrevisto").Sum
            ' Sums vlArrecadada over every row in the container, including rows outside the
            ' twelve-month window.
            glfTotalEmendasIndividuaisExercicioAnterior = parListaValoresEmendasRCL.FieldByName("vlArrecadada").Sum
        End If

        ' Re-reads slot 13, so the scalar now covers both the complement-coded items and the
        ' 1.7.1.8.08 rows.
        glfTotalEmendasIndividual = glfTotalEmendasUniao_IV(13)

    End Sub


    ''' <summary>
    ''' Same accumulation as the individual-amendment routine, for complement codes found in
    ''' "3120,3150", but without a calendar-month array. The array is zeroed here, so each call
    ''' starts afresh.
    ''' </summary>
    Private Sub subCalcularEmendasParlamentaresBancada(ByVal parListaValoresEmendasRCLDTO As List(Of ValoresEmendasRCLDTO))
        'Exto de 1 - Transferências obrigatórias da União relativas às emendas de
        'bancada (art. 166, § 16, da CF) (VI)
        Dim chave1715 As String = "3120,3150"
        ReDim glfTotalEmendasBancada_VI(14)

        If parListaValoresEmendasRCLDTO.Count > 0 Then

            glfMesAno.MoveFirst()
            While Not glfMesAno.EOF
                For Each item As ValoresEmendasRCLDTO In parListaValoresEmendasRCLDTO
                    If item.dtAno = glfMesAno.FieldByName("Ano").AsShort AndAlso item.dtMes = glfMesAno.FieldByName("Mes").AsShort AndAlso chave1715.IndexOf(item.CD_COMPLEMENTO) >= 0 Then
                        glfTotalEmendasBancada_VI(glfMesAno.FieldByName("Indice").AsInteger) += item.vlArrecadacaoReceitaLiquida
                        glfTotalEmendasBancada_VI(13) += item.vlArrecadacaoReceitaLiquida
                    End If
                Next
                glfMesAno.MoveNext()
            End While

            ' The forecast covers every matching item whatever its month.
            glfTotalEmendasBancada_VI(14) = parListaValoresEmendasRCLDTO.Where(Function(a) chave1715.IndexOf(a.CD_COMPLEMENTO) >= 0).ToList().Sum(Function(a) a.vlPrevisaoAtualizadaReceita)
        End If

        glfTotalEmendasBancada = glfTotalEmendasBancada_VI(13)

    End Sub

    ''' <summary>
    ''' Entry point for the report: the parameters become class fields that the other routines read.
    ''' A failed log, query or load exits without building the remaining rows. Exceptions go to
    ''' TratamentoExcecoes and are not rethrown.
    ''' </summary>
    Public Sub GerarRelatorio_2018(ByVal parCdRelatorio As Short, _
                                   ByVal parCdUG As Short, _
                                   ByVal parDsUG As String, _
                                   ByVal pardtMes As Short, _
                                   ByVal parChkMilharesValues As Short, _
                                   ByVal parDsMeCaption As String, _
                                   ByVal parUGRPPS As String, _
                                   ByVal parNrSerie As String, _
                                   ByVal parInstituicao As Short, _
                                   ByVal parGeracaoRelatorio As Boolean, _
                                   ByVal parclsReceitas As SULibrary.clsContainer, _
                                   ByVal parClsDeducoes As SULibrary.clsContainer, _
                                   ByVal parDivergenciaRCL As SULibrary.clsContainer)

        Dim VL_StrSQL As VBLibrary.AutoStringBuilder = String.Empty
        Dim mesInicial As Integer 'recebe o mes e ano na inicialização para usar no log
        Dim dataLog As Date
        Dim rst As VBLibrary.DAORecordset

        Try

            glfCdRelatorio = parCdRelatorio
            glfDtMes = pardtMes
            glfChkMilharesValue = parChkMilharesValues
            glfCdUG = parCdUG
            glfUGRPPS = parUGRPPS
            glfNrSerie.Value = parNrSerie
            glfDsUG = parDsUG
            glfInstituicao = parInstituicao
            glfGeracaoRelatorio = parGeracaoRelatorio
            glfDsFonte = modImpressaoRelatorios.ObterInformacoesRodape()

            ' For December the window is the calendar year; otherwise it starts the month after
            ' pardtMes in the previous year. For example, pardtMes 4 gives May of last year to
            ' April of this year. A month of zero or less leaves glfDsPeriodo unchanged. The label
            ' takes its year from glbDtMovimento, while the data window uses glbExercicio.
            If Val(glfDtMes) = 12 Then
                glfDsPeriodo = Trim(modCalendario.funMesExtenso(CShort(1))) & "/" & Year(VariaveisGlobais.glbDtMovimento) & " a " & Trim(modCalendario.funMesExtenso(CShort(Val(glfDtMes)))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf glfDtMes > 0 Then
                glfDsPeriodo = Trim(modCalendario.funMesExtenso(CShort(glfDtMes + 1))) & "/" & Year(VariaveisGlobais.glbDtMovimento) - 1 & " a " & Trim(modCalendario.funMesExtenso(CShort(Val(glfDtMes)))) & "/" & Year(VariaveisGlobais.glbDtMovimento)
            End If

            ' A value of 1 reports in thousands, with scale 1000 and sheet mask 1; any other value
            ' keeps whole units with mask 3.
            If glfChkMilharesValue = 1 Then
                glfMilhares = 1000
                glfMascaraXLS = 1
            Else
                glfMilhares = 1
                glfMascaraXLS = 3
            End If

            glfReceitas = parclsReceitas
            glfDeducoes = parClsDeducoes
            glfDivergenciasRCL = parDivergenciaRCL

            glfAnoFinal = CShort(Val(glbExercicio))

            ' glfAnoInicial and glfMesInicial mark the first month of the window and are passed to
            ' the SQL builders and the amendment query.
            If Val(glfDtMes) = 12 Then
                glfAnoInicial = CShort(Val(glbExercicio))
                ' Joins month and year as digits: month 5 and year 2020 give 52020. The number is
                ' used only in the log text.
                mesInicial = CStr(1) & CStr(Val(glbExercicio))
                glfMesInicial = 1
            Else
                glfAnoInicial = CShort(Val(glbExercicio) - 1)
                mesInicial = CStr(Val(glfDtMes) + 1) & CStr(Val(glbExercicio) - 1)
                glfMesInicial = CShort(Val(glfDtMes + 1))
            End If

            'glfMesAno significa todos os meses que serao somados, por exemplo de janeiro a dezembro
            glfMesAno.DeleteAll()
            ' Columns are added again after the rows are cleared; Indice is the 1-to-12 position
            ' that the amendment routines use as an array slot.
            glfMesAno.AddField("Ano", SULibrary.enuContainerDataType.CTN_INT32)
            glfMesAno.AddField("Mes", SULibrary.enuContainerDataType.CTN_INT32)
            glfMesAno.AddField("Indice", SULibrary.enuContainerDataType.CTN_INT32)

            ' Same start month and year as glfMesInicial and glfAnoInicial, used to seed the month
            ' table.
            glfMes = CShort(If(Val(glfDtMes) = 12, 1, Val(glfDtMes) + 1))
            glfAno = CShort(If(Val(glfDtMes) = 12, Val(glbExercicio), Val(glbExercicio) - 1))

            ' Starts from the last day of the first window month. DateAdd by one month clamps to
            ' the end of shorter months, so each step lands in the next calendar month, and only
            ' Year and Month are read. Example: a May 2020 start gives rows May 2020 (Indice 1)
            ' through April 2021 (Indice 12).
            dataLog = modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & VBLibrary.VB6Methods.Format6(glfMes, "00", 0, 0) & "/" & glfAno))
            glfContador = 1
            ' The loop tests its condition after the body, so it always produces exactly twelve
            ' rows.
            Do
                glfMesAno.Insert()
                glfMesAno.FieldByName("Ano").AsInteger = Year(dataLog)
                glfMesAno.FieldByName("Mes").AsInteger = Month(dataLog)
                glfMesAno.FieldByName("Indice").AsInteger = glfContador
                dataLog = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dataLog)
                glfContador = glfContador + 1
            Loop While glfContador <= 12

            glbFuncao = parDsMeCaption
            glbServico = "Relatório: de " & mesInicial & " a " & CStr(mesInicial)
            ' If logging fails, the report stops before any data is read.
            If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then Exit Sub

            '** Carrega informações da tabela de configuração para o rodapé/nota/saltolinha **
            glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
            glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & CStr(glfCdRelatorio) 'Codigo do Rodape/Nota

            ' The routine exits if the settings query cannot be opened; when no row matches, the
            ' footer fields keep their previous values.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, supTipoOpenStandard, glbPlataforma, rst) Then Exit Sub

            If Not rst.EOF Then
                glfNrSaltoLinhas = rst("nrLinhasSalto").Value
                glfDsComentario1 = rst("dsComentario1").Value
                glfDsComentario2 = rst("dsComentario2").Value
                glfDsComentario3 = rst("dsComentario3").Value
                ' An idRodape of 1 becomes "S"; any other value becomes "N".
                glfIdImprimeRodape = If(rst("idRodape").Value = 1, "S", "N")
            End If
            rst.Close()
            '** Fim da carga de informações **

            subMontaContainer_RREO_Anexo03(parclsReceitas, parClsDeducoes)

            'Só é considerado valores até o último dia do bimestre, dessa forma é possível ploetar um relatorio acumulado do ano.
            'Monta o SQL de carga de dados RCL
            VL_StrSQL = FunMontaSQLAnexo3RREO_2018(1, glfCdUG, glfUGRPPS, glfDtMes, glfMesInicial, glfAnoInicial, 524, -1, glfGeracaoRelatorio, False)

            'Carga do Fluxo RCL
            If Not glfValoresReceitas.LoadFromSQL(VL_StrSQL, glbDatabaseMvtoODBC, 0, False) Then Exit Sub

            'Carga do Nível 14 da RCL
            VL_StrSQL = funSQLListaAnalitica(1, 1)
            ' The level 14 and level 17 lists go into the same container with True as the last
            ' argument, after the flow load that used False. subGeraReceitas_Anexo03 runs only
            ' after all three loads succeed.
            If Not glfValoresReceitas.LoadFromSQL(VL_StrSQL, glbDatabaseMvtoODBC, 0, True) Then Exit Sub

            'Carga do Nível 17
            VL_StrSQL = funSQLListaAnalitica(1, 7)
            If Not glfValoresReceitas.LoadFromSQL(VL_StrSQL, glbDatabaseMvtoODBC, 0, True) Then Exit Sub

            'Gera Receitas
            subGeraReceitas_Anexo03()

            ' The 1.7.1.8.08 rows are copied into their own container before glfValoresReceitas is
            ' emptied, because the amendment routine needs them after the reload.
            glfValoresReceitasNivel171808 = New SULibrary.clsContainer()
            glfValoresReceitasNivel171808.LoadFromContainer(glfValoresReceitas, "cdCategoriaEconomica like '1.7.1.8.08%'", False)

            ' Both rows and field definitions are removed, so the second query loads into an empty
            ' structure.
            glfValoresReceitas.DeleteAll()
            glfValoresReceitas.DeleteFields()

            'Faz a Carga de Valores 
            VL_StrSQL = FunMontaSQLAnexo3RREO_2018(2, glfCdUG, glfUGRPPS, glfDtMes, glfMesInicial, glfAnoInicial, 524, -1, glfGeracaoRelatorio, False)

            'Carga do Fluxo RCL
            If Not glfValoresReceitas.LoadFromSQL(VL_StrSQL, glbDatabaseMvtoODBC, 0, False) Then Exit Sub

            'Carga das Deduções
            'Faz a LOAD/Montagem do Container das Contas de Dedução
            VL_StrSQL = "SELECT cdContaDeducao, dsContaDeducao FROM RelLRFContaDeducao "
            ' Only deduction accounts with a code above 10 are loaded as other deductions.
            VL_StrSQL &= " WHERE cdContaDeducao > 10"
            If Not glfOutrasDeducoes.LoadFromSQL(VL_StrSQL, glbDatabaseMvtoODBC, 0, False) Then Exit Sub

            subGeraDeducoes_Anexo03()

            ' Lines IV to VII are built only from exercise 2020 on; earlier years go straight to
            ' ordering and deductions.
            If glbExercicio >= 2020 Then
                ' The query period runs from the first day of the window's first month to the last
                ' day of the report month in the exercise.
                Dim listaEmendasDTO As List(Of ValoresEmendasRCLDTO) = ObterValoresEmendasComplementoFonte(CStr(glfCdUG), CDate("01/" & CStr(glfMesInicial) & "/" & CStr(glfAnoInicial)), modCalendario.fugRetornaUltimoDiadoMes(glfDtMes, CShort(glbExercicio)), glbPrefixoPPA, glbDatabaseMvtoODBC)
                'Calcula as Emendas Parlamentares Individuais
                subCalcularEmendasParlamentaresIndividuais(listaEmendasDTO)

                ' Must run after the DTO routine, whose ReDim zeroed the arrays that this call
                ' adds onto.
                subCalcularEmendasParlamentaresIndividuaisNivel171808(glfValoresReceitasNivel171808)

                subInsereLinhaReceitas("(-) Transferências obrigatórias da União relativas às emendas individuais (art. 166-A, § 1º, da CF) (IV)", ChaveLinhaAnexo03_RREO.LinhaAnexo03_RREO_1001_RCL_IV, glfTotalEmendasUniao_IV, 0)

                ReDim glfTotalReceita_RCL_V(14)
                ' The loop bound comes from glfTotalReceita, and each slot of V is that slot's
                ' revenue minus its individual amendments. Example for slot 13: 1,000,000.00 minus
                ' 20,000.00 gives 980,000.00.
                For i As Integer = 0 To glfTotalReceita.Length - 1
                    glfTotalReceita_RCL_V(i) = glfTotalReceita(i) - glfTotalEmendasUniao_IV(i)
                Next

                glfTotalReceita_Anexo14_RCL_V = glfTotalReceita_RCL_V(13)

                subInsereLinhaReceitas("RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (V) = (III - IV)", ChaveLinhaAnexo03_RREO.LinhaAnexo03_RREO_1002_RCL_V, glfTotalReceita_RCL_V, 0)

                'Calcula as Emendas Parlamentares Bancada
                subCalcularEmendasParlamentaresBancada(listaEmendasDTO)

                subInsereLinhaReceitas("(-) Transferências obrigatórias da União relativas às emendas de bancada (art. 166, § 16, da CF) (VI)", ChaveLinhaAnexo03_RREO.LinhaAnexo03_RREO_1003_RCL_VI, glfTotalEmendasBancada_VI, 0)

                ReDim glfTotalReceita_RCL_VII(14)
                ' VII subtracts the bench amendments from V slot by slot; for example, 980,000.00
                ' minus 5,000.00 gives 975,000.00 in slot 13.
                For i As Integer = 0 To glfTotalReceita.Length - 1
                    glfTotalReceita_RCL_VII(i) = glfTotalReceita_RCL_V(i) - glfTotalEmendasBancada_VI(i)
                Next

                glfTotalReceita_Anexo14_RCL_VII = glfTotalReceita_RCL_VII(13)

                subInsereLinhaReceitas("RECEITA CORRENTE LÍQUIDA AJUSTADA PARA  CÁLCULO DOS LIMITES DA DESPESA COM PESSOAL (VII) = (V - VI)", ChaveLinhaAnexo03_RREO.LinhaAnexo03_RREO_1004_RCL_VII, glfTotalReceita_RCL_VII, 0)
            End If

            glfReceitas.Name = "Receitas"
            ' The rows, including the amendment lines appended last, are sorted by chave before
            ' deductions are computed.
            glfReceitas.OrderBy("chave")
            glfReceitas.MoveFirst()

            'Calcula Deduções
            If Not funCalculaDeducao() Then Exit Sub
            '=SOMA(B33:B34)
            subTotalizaReceitaCalculadaporID(ChaveLinhaAnexo03_RREO.LinhaAnexo03_RREO_1000_RCL, False)

            ' Read only after the deduction and totalling calls have run.
            glfTotalRCL = glfTotalReceita(13)

        Catch ex As Exception
            ' The exception is handed to the handler and not rethrown, so the caller returns
            ' normally.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

    End Sub

#End Region

End Class
