' Holds the parameters, containers and totals for the RREO Anexo 03 report and hands those totals
' to other reports through read-only properties. GerarRelatorio is the entry point. It stores the
' caller's filters and the receitas and deduções containers, then derives the twelve-month window
' and the thousands scaling. It then writes an audit log entry, loads footer settings from
' ConfiguracaoRelatorio, opens the revenue recordset and prints through ImprimeXLS.
' ObterRCLPeriodo regroups the monthly values of glfReceitas, the container handed to
' GerarRelatorio, into quadrimester and semester totals.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports SULibrary.clsLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO03")>
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)>
<VBLibrary.VB6ObjectAttribute("CPRel.clsSICONFI_RREO_ANEXO03")>
Partial Public Class clsSICONFI_RREO_ANEXO03

    '- Define global instances.
    Dim objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' GerarRelatorio fills the run's filters from its arguments and derives glfAnoInicial,
    ''' glfMesInicial, glfMilhares and glfMascaraXLS from them.
    ''' </summary>
    Private glfAnoFinal As Short
    Private glfAnoInicial As Short
    Private glfMesInicial As Short
    Private glfCdRelatorio As Short
    Private glfDtMes As Short
    Private glfCdUG As Short
    Private glfUGRPPS As String = "" 'INCLUIDO PARA COMPORTAR UG 01701
    Private glfChkMilharesValue As Short
    Private glfMilhares As Short
    Private glfMascaraXLS As Short
    Private glfNrSaltoLinhas As Short
    Private glfContador As Short
    Private glfNivel As Short
    Private glfMes As Short
    Private glfAno As Short
    Private glfPosicao As Short
    Private glfControle As Short
    Private glfInstituicao As Short
    Private glfCdConta As Integer
    Private glfQuadroXLS As Short
    Private glfLinhaXLS As Integer
    Private glfDsComentario1 As String = "" ' Descricao do Comentario 1 a ser impresso no Relatorio
    Private glfDsComentario2 As String = "" ' Descricao do Comentario 2 a ser impresso no Relatorio
    Private glfDsComentario3 As String = "" ' Descricao do Comentario 3 a ser impresso no Relatorio
    Private glfIdImprimeRodape As String = "" ' Id de Impressao de Rodape
    Private glfNrSerie As New VB6FixedString(11)
    Private glfDsUG As String = "" 'INCLUIDO PARA RECUPERAR NOME DA UG
    Private glfTotalLinha As Decimal
    Private glfVlCalculo As Decimal
    Private glfVlOutros() As Decimal
    Private glfTotalDeducao() As Decimal
    Private glfvlDeducao() As Decimal
    Private glfTotalReceita() As Decimal
    Private glfTotalReceita_RCL_V() As Decimal
    Private glfTotalReceita_RCL_VII() As Decimal
    Private glfTotalEmendasUniao_IV() As Decimal
    Private glfTotalEmendasIndividuaisMensais() As Decimal
    Private glfTotalEmendasBancada_VI() As Decimal
    Private glfVlPrevisao As Decimal 'INCLUIDO PARA LISTAR O VALOR DA PREVISAO, INDEPENDENTE DO MES

    Private glfGeracaoRelatorio As Boolean

    ''' <summary>
    ''' GerarRelatorio opens snfReceita just before calling ImprimeXLS and closes it right after, so
    ''' it stays open only around that call.
    ''' </summary>
    Private snfReceita As DAORecordset
    Private snfAnalitica As DAORecordset
    Private snfDeducao As DAORecordset

    ''' <summary>
    ''' GerarRelatorio overwrites glfReceitas and glfDeducoes with its arguments, so the containers
    ''' created here serve only until the first report run.
    ''' </summary>
    Private glfReceitas As New clsContainer
    Private glfDeducoes As New clsContainer
    Private glfValoresReceitas As New clsContainer
    Private glfValoresDeducoes As New clsContainer
    ''' <summary>
    ''' subTotalizaValoresRCLChave reads the Ano, Mes and Indice fields of these month rows, and
    ''' ContainerPeriodos hands out this same container.
    ''' </summary>
    Private glfMesAno As New clsContainer
    Private glfOutrasDeducoes As New clsContainer
    Private glfDsFonte As String = ""
    Private glfDsPeriodo As String = ""
    Private glfValoresReceitasNivel171808 As New clsContainer
    Private glfDivergenciasRCL As clsContainer
    Private clsContainerIA As clsContainer

    Private glfTotalRCL As Decimal
    Private glfTotalReceitas12Meses As Decimal = 0
    Private glfTotalReceitasPrevisto As Decimal = 0
    Private glfTotalReceita_Anexo14_RCL_V As Decimal = 0 'aumentei para somar no banco de dados ao executar consulta do anexo14
    Private glfTotalReceita_Anexo14_RCL_VII As Decimal = 0 'aumentei para somar no banco de dados ao executar consulta do anexo14
    Private glfTotalEmendasIndividual As Decimal = 0
    Private glfTotalEmendasIndividuaisExercicioAnterior As Decimal = 0
    Private glfTotalEmendasBancada As Decimal = 0

    Public Sub New()
        ' Runs at construction, so glbExercicio must already hold the exercise year when an
        ' instance is created.
        modAnexo03_RREO.InicializaConfiguracoesReceita(CShort(glbExercicio))
    End Sub

    '-- Criado para passar valores para a coluna InscritosExercicioAnterior e inscritosExercicio
    '-- do relatório Anexo 01, pois os mesmos valores são usados na tabela do Anexo 14.
    Public ReadOnly Property ObterTotalReceita_RCL_V As Decimal
        Get
            Return glfTotalReceita_Anexo14_RCL_V
        End Get
    End Property

    Public ReadOnly Property ObterTotalReceita_RCL_VII As Decimal
        Get
            Return glfTotalReceita_Anexo14_RCL_VII
        End Get
    End Property

    ''' <summary>
    ''' Returns the same field as iamgTotalRCL.
    ''' </summary>
    Public ReadOnly Property ObterValorReceitaAteBimestre() As Decimal
        Get
            Return glfTotalRCL
        End Get
    End Property

    Public ReadOnly Property ObterTotalEmendasIndividual() As Decimal
        Get
            Return glfTotalEmendasIndividual
        End Get
    End Property

    Public ReadOnly Property ObterTotalEmendasIndividuaisExercicioAnterior() As Decimal
        Get
            Return glfTotalEmendasIndividuaisExercicioAnterior
        End Get
    End Property

    ''' <summary>
    ''' Returns the array itself, not a copy, so a caller that changes an element changes this
    ''' instance's data.
    ''' </summary>
    Public ReadOnly Property ObterEmendasIndividuaisMensais() As Decimal()
        Get
            Return glfTotalEmendasIndividuaisMensais
        End Get
    End Property

    Public ReadOnly Property ObterTotalEmendasBancada() As Decimal
        Get
            Return glfTotalEmendasBancada
        End Get
    End Property

    Public ReadOnly Property DescricaoFonte() As String
        Get
            Return glfDsFonte
        End Get
    End Property

    Public ReadOnly Property DescricaoPeriodo() As String
        Get
            Return glfDsPeriodo
        End Get
    End Property

    '- iamgTotalRCL - O método foi chamado pelo iamgRREOAnexoI08
    Public ReadOnly Property iamgTotalRCL() As Decimal
        Get
            Return glfTotalRCL
        End Get
    End Property

    '- ContainerPeriodos - A propriedade foi chamada pelo formulario iafrmRREOAnexo14
    Public ReadOnly Property ContainerPeriodos() As clsContainer
        Get
            Return glfMesAno
        End Get
    End Property

    '+ Initialize Database Connection.
    Public Function InitDatabase(ByVal parINI As String)

        '- Initialize Database Connection.
        objIAGlobals.InitDatabaseGlobal(parINI, False, 0, True)

    End Function

    ''' <summary>
    ''' Copies one key's row from parValores into parValoresPeriodo, inserting it there if absent,
    ''' then spreads the monthly columns over quadrimesters and semesters. If parValores has no row
    ''' for the key, nothing is written. Values are added with +=, so they build on whatever the
    ''' target row already holds.
    ''' </summary>
    Private Sub subTotalizaValoresRCLChave(ByVal parChave As GARMETIX.Financeira.Dominio.ChaveLinhaAnexo03_RREO, ByVal parValores As clsContainer, ByRef parValoresPeriodo As clsContainer)
        ' Locate leaves parValores positioned on the key row, and the later parValores(...) reads
        ' depend on that position.
        If parValores.Locate("Chave", parChave) Then
            If Not parValoresPeriodo.Locate("Chave", parChave) Then
                parValoresPeriodo.Insert()
                parValoresPeriodo("Chave").AsInteger = parChave
            End If
            parValoresPeriodo("TotalUltimos12Meses").AsCurrency = parValores("TotalUltimos12Meses").AsCurrency
            Dim sCampo As String
            Dim mesesAnteriores As Boolean
            Dim mesCorrente As Decimal
            Dim mesNumero As Short
            ' Walks every month in glfMesAno from its first row; each row selects one monthly
            ' column of parValores.
            glfMesAno.MoveFirst()
            Do While Not glfMesAno.EOF
                ' A month whose year is before glbExercicio belongs to the previous year and goes
                ' wholly into the first quadrimester and first semester totals.
                mesesAnteriores = glfMesAno("Ano").AsInteger < glbExercicio
                ' Indice 12 maps to the field MR, and any other value maps to MR plus (12 minus
                ' Indice) in two digits. For example, Indice 1 gives MR11 and Indice 10 gives
                ' MR02.
                sCampo = "MR" & If(glfMesAno("Indice").AsInteger = 12, "", (12 - glfMesAno("Indice").AsInteger).ToString("00"))
                mesCorrente = parValores(sCampo).AsCurrency
                mesNumero = glfMesAno("Mes").AsInteger
                'Os campos Valor1Quadrimestre, Valor2Quadrimestre e Valor3Quadrimestre não são utilizados nas ocorrências aonde mesesAnteriores = True.
                If mesesAnteriores Then
                    parValoresPeriodo("Valor1Quadrimestre").AsCurrency += mesCorrente
                    parValoresPeriodo("Valor2Quadrimestre").AsCurrency += 0
                    parValoresPeriodo("Valor3Quadrimestre").AsCurrency += 0
                    'Os campos Valor1Semestre e Valor2Semestre não são utilizados nas ocorrências aonde mesesAnteriores = True.
                    parValoresPeriodo("Valor1Semestre").AsCurrency += mesCorrente
                    parValoresPeriodo("Valor2Semestre").AsCurrency += 0
                Else
                    ' Current-year months fall into quadrimesters 1-4, 5-8 and 9-12 and into
                    ' semesters 1-6 and 7-12. For example, month 7 goes to Valor2Quadrimestre and
                    ' Valor2Semestre.
                    If mesNumero <= 4 Then
                        parValoresPeriodo("Valor1Quadrimestre").AsCurrency += mesCorrente
                    ElseIf mesNumero <= 8 Then
                        parValoresPeriodo("Valor2Quadrimestre").AsCurrency += mesCorrente
                    Else
                        parValoresPeriodo("Valor3Quadrimestre").AsCurrency += mesCorrente
                    End If
                    If mesNumero <= 6 Then
                        parValoresPeriodo("Valor1Semestre").AsCurrency += mesCorrente
                    Else
                        parValoresPeriodo("Valor2Semestre").AsCurrency += mesCorrente
                    End If
                End If
                glfMesAno.MoveNext()
            Loop
        End If
    End Sub

    '- ContainerPeriodos - A Funcao foi chamada pelo formulario iafrmRREOAnexo07
    Public Function ObterRCLPeriodo() As clsContainer
        ' Starts from a new container on each call so sums from an earlier call are not carried
        ' over.
        ObterRCLPeriodo = New clsContainer
        With ObterRCLPeriodo
            .AddField("Chave", enuContainerDataType.gc_Long)
            .AddField("TotalUltimos12Meses", enuContainerDataType.gc_Currency)
            .AddField("Valor1Quadrimestre", enuContainerDataType.gc_Currency)
            .AddField("Valor2Quadrimestre", enuContainerDataType.gc_Currency)
            .AddField("Valor3Quadrimestre", enuContainerDataType.gc_Currency)
            .AddField("Valor1Semestre", enuContainerDataType.gc_Currency)
            .AddField("Valor2Semestre", enuContainerDataType.gc_Currency)
        End With
        ' All three keys are read from glfReceitas; each key gets its own row, and a key missing
        ' from glfReceitas yields no row.
        subTotalizaValoresRCLChave(GARMETIX.Financeira.Dominio.ChaveLinhaAnexo03_RREO.Receita_CorrenteLiquida, glfReceitas, ObterRCLPeriodo)
        subTotalizaValoresRCLChave(GARMETIX.Financeira.Dominio.ChaveLinhaAnexo03_RREO.DeducoesRCL, glfReceitas, ObterRCLPeriodo)
        subTotalizaValoresRCLChave(GARMETIX.Financeira.Dominio.ChaveLinhaAnexo03_RREO.OutrasDeducoesRCL, glfReceitas, ObterRCLPeriodo)
    End Function

    ''' <summary>
    ''' Runs one report. A failed log insert or query ends the run with Exit Sub and no error is
    ''' raised to the caller.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal parCdRelatorio As Short, ByVal parCdUG As Short, ByVal parDsUG As String, ByVal pardtMes As Short, ByVal parChkMilharesValues As Short, ByVal parDsMeCaption As String, ByVal parUGRPPS As String, _
                      ByVal parNrSerie As String, ByVal parInstituicao As Short, ByVal parGeracaoRelatorio As Boolean, Optional ByVal parclsReceitas As clsContainer = Nothing, Optional ByVal parClsDeducoes As clsContainer = Nothing, Optional ByVal parDivergenciaRCL As clsContainer = Nothing)

        '- Vars.
        Dim strDateFinalRelatorio As Integer

        '- Initialize Vars.
        glfCdRelatorio = parCdRelatorio
        glfDtMes = pardtMes
        glfChkMilharesValue = parChkMilharesValues
        glfCdUG = parCdUG
        glfUGRPPS = parUGRPPS 'INCLUIDA
        glfNrSerie.Value = parNrSerie
        glfDsUG = parDsUG 'INCLUIDA
        glfInstituicao = parInstituicao
        glfGeracaoRelatorio = parGeracaoRelatorio

        '-é necessário enviar os valores de receitas e deducões aqui
        '- Passada como parâmetro a lista de Receitas e Deduções
        glfReceitas = parclsReceitas
        glfDeducoes = parClsDeducoes

        glfDivergenciasRCL = parDivergenciaRCL

        subMontaContainer_RREO_Anexo03(glfReceitas, glfDeducoes)

        ' These defaults stay in force when ConfiguracaoRelatorio has no row for this report: no
        ' skipped lines, blank comments and a printed footer.
        glfNrSaltoLinhas = 0
        glfDsComentario1 = ""
        glfDsComentario2 = ""
        glfDsComentario3 = ""
        glfIdImprimeRodape = "S"
        glfAnoFinal = Val(glbExercicio)

        ' The report covers twelve months ending at glfDtMes. For December the window runs from
        ' month 1 to month 12 of the exercise. Otherwise it starts the month after glfDtMes in the
        ' previous year; for example, glfDtMes 6 starts at month 7 of the year before.
        If Val(glfDtMes) = 12 Then
            glfAnoInicial = Val(glbExercicio) '- Pega o ano final passado.
            ' The period text is the start month followed by the start year, concatenated as
            ' digits and then stored as an Integer. For example, month 7 of year Y becomes the
            ' digit 7 followed by the digits of Y.
            strDateFinalRelatorio = CStr(1) & CStr(Val(glbExercicio))
            glfMesInicial = 1
        Else
            glfAnoInicial = Val(glbExercicio) - 1
            strDateFinalRelatorio = CStr(Val(glfDtMes) + 1) & CStr(Val(glbExercicio) - 1)
            glfMesInicial = Val(glfDtMes + 1)
        End If

        ' A checkbox value of 1 reports in thousands (divisor 1000); any other value keeps values
        ' in units.
        If glfChkMilharesValue = 1 Then
            glfMilhares = 1000
            glfMascaraXLS = 1
        Else
            glfMilhares = 1
            glfMascaraXLS = 3
        End If

        '– Trilha de Auditoria - Inclui Log da Consulta
        glbFuncao = parDsMeCaption
        glbServico = "Relatório: de " & strDateFinalRelatorio & " a " & strDateFinalRelatorio

        ' Stops without producing the report if the audit log entry cannot be written.
        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then Exit Sub

        Dim rsConfiguracao As DAORecordset

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & glfCdRelatorio

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsConfiguracao) Then Exit Sub

        If Not rsConfiguracao.EOF Then
            glfNrSaltoLinhas = rsConfiguracao("nrLinhasSalto").Value ' Número de linha que serão saltadas depois da linha de total de cada quadro
            ' Obtém o conteúdo do comentário a ser impresso
            ' no rodapé do relatório e sua impressão ou não
            glfDsComentario1 = rsConfiguracao("dsComentario1").Value
            glfDsComentario2 = rsConfiguracao("dsComentario2").Value
            glfDsComentario3 = rsConfiguracao("dsComentario3").Value
            ' Any idRodape value other than 1 suppresses the footer.
            If rsConfiguracao("idRodape").Value = 1 Then
                glfIdImprimeRodape = "S"
            Else
                glfIdImprimeRodape = "N"
            End If
        End If
        rsConfiguracao.Close()

        ' Builds the revenue query from the UG, the RPPS UG, the month and the start month and
        ' year derived above, so those fields must already be set here.
        glbSQL = FunMontaSQLAnexo3RREO(1, glfCdUG, glfUGRPPS, glfDtMes, glfMesInicial, glfAnoInicial, 0, -1, True, False, True)

        ' This query runs against glbDatabaseMvto, while the settings query above uses
        ' glbDatabase.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfReceita) Then Exit Sub

        '- Print Report.
        Call ImprimeXLS()

        '- Close Database Tables.
        snfReceita.Close()

    End Sub
End Class
