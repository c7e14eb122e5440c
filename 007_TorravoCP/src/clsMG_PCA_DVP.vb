' Produces the DVP report for a management unit in one of two ways: as a semicolon-delimited CSV
' for exercises from 2016 on, or, for earlier exercises, by handing off to the Anexo 15 report
' generator; a separate entry builds a DTO from a parameter container for the 2021 report. The CSV
' path loads one container of accounting rows and compacts each account code to a short key. It
' then splits the rows into current-year (column 1) and previous-year (column 2) containers,
' appends a computed result row to each, maps codes to output fields and writes registers 10, 20
' and 30. The steps share state only through class fields, so their order in GerarArquivoCSV
' matters.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
''' <summary>
''' The ProgId and VB6 attributes expose the class under the name CPRel.clsMG_PCA_DVP.
''' </summary>
<ProgId("CPRel.clsMG_PCA_DVP"), VB6ObjectAttribute("CPRel.clsMG_PCA_DVP")> _
Public Class clsMG_PCA_DVP

    Private glfMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM
    Private glfArquivoCSV As clsArquivoCSV
    ''' <summary>
    ''' Holds the rows of both columns after their codes are compacted; the register 30 totals are
    ''' summed from here, not from the split containers.
    ''' </summary>
    Private glfContainerGeral As clsContainer
    ''' <summary>
    ''' Rows with nrColuna '1', plus the appended ResultadoPatrimonialPeriodo row.
    ''' </summary>
    Private glfContainerExercicioAtual As clsContainer
    ''' <summary>
    ''' Rows with nrColuna '2', plus its own ResultadoPatrimonialPeriodo row.
    ''' </summary>
    Private glfContainerexericioAnterior As clsContainer
    ''' <summary>
    ''' Set by GerarArquivo before either generation path calls InitDatabase with it.
    ''' </summary>
    Private glfArquivoINI As String = ""
    Private glfAnexo15 As clsLei4320Anexo15
    ''' <summary>
    ''' True when a data directory for the year before the movement date exists; it gates the
    ''' previous-year lines before 2017.
    ''' </summary>
    Private glfExisteBaseAnterior As Boolean
    ''' <summary>
    ''' Two fixed decimals and at least one integer digit, so 1234.5 formats as 1234.50 and zero as
    ''' 0.00.
    ''' </summary>
    Private Const FORMATO14CARACTERES As String = "##########0.00"

#Region "public sub GerarArquivo(parExercicio as string, parINI as string, parCdUG as integer, parCaminho as string, ByRef parMensagemErro as string)"
    ''' <summary>
    ''' Returns True only when the chosen path succeeds; on failure the function reaches its end and
    ''' returns the default False, with parMensagemErro filled by the path that failed.
    ''' </summary>
    Public Function GerarArquivo(ByVal parExercicio As String, ByVal parINI As String, ByVal parCdUG As Integer, ByVal parCaminho As String, ByRef parMensagemErro As String) As Boolean
        glfArquivoINI = parINI
        ' parExercicio is a string compared with a number, so VB converts it implicitly; a
        ' non-numeric value throws here.
        If parExercicio >= 2016 Then
            If GerarArquivoCSV(parCdUG, parCaminho, parMensagemErro) Then
                Return True
            End If
        Else
            If GerarArquivoPDF(parCdUG, parCaminho, parMensagemErro) Then
                Return True
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' Copies each named parameter into the DTO and marks the global system before delegating, so
    ''' FieldByName must find every listed field in parParametros.
    ''' </summary>
    Public Sub GerarArquivoDVP_PDF2021(ByVal parParametros As clsContainer)
        Dim lRelAnexo15MGDto As RelAnexo15MGDto = New RelAnexo15MGDto
        lRelAnexo15MGDto.parCdRelatorio = parParametros.FieldByName("parCdRelatorio").AsShort
        lRelAnexo15MGDto.parCdUG = parParametros.FieldByName("parCdUG").AsString
        lRelAnexo15MGDto.parinGrupoUG = parParametros.FieldByName("parinGrupoUG").AsString
        lRelAnexo15MGDto.pardsUnidadeGestora = parParametros.FieldByName("pardsUnidadeGestora").AsString
        lRelAnexo15MGDto.parDataInicial = parParametros.FieldByName("parDataInicial").AsDate
        lRelAnexo15MGDto.parDataFinal = parParametros.FieldByName("parDataFinal").AsDate
        lRelAnexo15MGDto.parCaminhoGeracao = parParametros.FieldByName("parCaminhoGeracao").AsString
        glbSistema = enumSistema.TORRAVO_IA
        GerarRelatorio_DVP2021(lRelAnexo15MGDto)
    End Sub

#Region " private function GerarArquivoCSV(ByVal parCdUG as integer, ByVal parCaminho as string, ByRef parMensagemErro as string) as boolean"

    ''' <summary>
    ''' The call order is required: codes must be compacted before totals filter on values like
    ''' '412', and the year containers must exist before subTotalizarRegistro30 inserts into them.
    ''' On an exception the message comes from Err.Description and the fields are released.
    ''' </summary>
    Private Function GerarArquivoCSV(ByVal parCdUG As Integer, ByVal parCaminho As String, ByRef parMensagemErro As String) As Boolean
        Try
            glfArquivoCSV = New clsArquivoCSV
            glfAnexo15 = New clsLei4320Anexo15
            glfAnexo15.InitDatabase(glfArquivoINI)
            If glfArquivoCSV.Inicializar(parCaminho, "DVP", parMensagemErro) Then
                glfContainerGeral = glfAnexo15.RetornarContainer("1", "12", parCdUG, True, False)
                subAlterarIdentificador()
                subVerificaExercicioAnterior()
                subSepararContainerPorExercicio()
                subTotalizarRegistro30()
                subMapearCamposContainersDadosComCamposContainersLayout()
                subImprimirRegistrosEmArquivo(parCaminho)
                DestruirObjetos()
                Return True
            End If
        Catch ex As Exception
            parMensagemErro = Err.Description
            DestruirObjetos()
        End Try
    End Function

    ''' <summary>
    ''' Looks up the base directory for the year before glbDtMovimento; when it is found, the
    ''' previous-year CSV lines may be written.
    ''' </summary>
    Private Sub subVerificaExercicioAnterior()
        Dim lCaminho As String = "",
            lDiretorioBase As String = ""
        If fugBuscaCaminhoDiretorioBases(Val(Year(VariaveisGlobais.glbDtMovimento) - 1), lDiretorioBase, lCaminho, "") Then
            glfExisteBaseAnterior = True
        End If
    End Sub

    ''' <summary>
    ''' Computes the period result for each column as the sum of the credit codes (4x2) minus the
    ''' sum of the debit codes (3x2). For example, credits of 1000 and debits of 800 in column 1
    ''' give a current-year row of 200. The result is appended as a ResultadoPatrimonialPeriodo row
    ''' so register 30 can map it like any other code.
    ''' </summary>
    Private Sub subTotalizarRegistro30()

        Dim lTotalCreditosExercicio1 = glfContainerGeral.SumWhere("vlValor", " nrColuna = '1' AND (cdNivelContabil ='412' or cdNivelContabil ='422' or cdNivelContabil ='432' or cdNivelContabil ='442' or cdNivelContabil ='452' or cdNivelContabil ='462' or cdNivelContabil ='492')")
        Dim lTotalCreditosExercicio2 = glfContainerGeral.SumWhere("vlValor", "nrColuna = '2' AND (cdNivelContabil  = '412' or cdNivelContabil = '422' or cdNivelContabil = '432' or cdNivelContabil = '442' or cdNivelContabil = '452' or cdNivelContabil = '462' or cdNivelContabil = '492')")

        Dim lTotalDebitosExercicio1 = glfContainerGeral.SumWhere("vlValor", "nrColuna = '1' AND ( cdNivelContabil = '312' or cdNivelContabil = '322' or cdNivelContabil = '332' or cdNivelContabil = '342' or cdNivelContabil = '352' or cdNivelContabil = '362' or cdNivelContabil = '372' or cdNivelContabil = '382' or cdNivelContabil = '392')")
        Dim lTotalDebitosExercicio2 = glfContainerGeral.SumWhere("vlValor", "nrColuna = '2' AND (cdNivelContabil = '312' or cdNivelContabil = '322' or cdNivelContabil = '332' or cdNivelContabil = '342' or cdNivelContabil = '352' or cdNivelContabil = '362' or cdNivelContabil = '372' or cdNivelContabil = '382' or cdNivelContabil = '392')")
        glfContainerExercicioAtual.Insert()
        glfContainerExercicioAtual.FieldByName("cdNivelContabil").AsString = "ResultadoPatrimonialPeriodo"
        glfContainerExercicioAtual.FieldByName("vlValor").AsCurrency = lTotalCreditosExercicio1 - lTotalDebitosExercicio1
        glfContainerexericioAnterior.Insert()
        glfContainerexericioAnterior.FieldByName("cdNivelContabil").AsString = "ResultadoPatrimonialPeriodo"
        glfContainerexericioAnterior.FieldByName("vlValor").AsCurrency = lTotalCreditosExercicio2 - lTotalDebitosExercicio2
    End Sub

    ''' <summary>
    ''' Walks from the container's current record to EOF, replacing each dotted code in place with
    ''' its compact key.
    ''' </summary>
    Private Sub subAlterarIdentificador()
        While Not glfContainerGeral.EOF
            glfContainerGeral.FieldByName("cdNivelContabil").AsString = funRetornaNivel1Nivel2NrNivel(glfContainerGeral.FieldByName("cdNivelContabil").AsString)
            glfContainerGeral.MoveNext()
        End While
    End Sub

    Private Function funRetornaNivel1Nivel2NrNivel(ByVal parCdNivelContabil As String) As String
        Dim lCodigos() As String,
            i As Int16,
            lNrNivel As String = ""
        If parCdNivelContabil <> "" Then
            lCodigos = VB6Methods.Split6(parCdNivelContabil, ".", -1, CompareMethod.Binary)
            For i = 0 To VB6ArrayMethods.UBound6(lCodigos, 1)
                If lCodigos(i) = "0" Then
                    lNrNivel = i
                    Exit For
                End If
            Next
            funRetornaNivel1Nivel2NrNivel = lCodigos(0) & lCodigos(1) & lNrNivel
        End If
    End Function

#End Region

#Region " private sub subSepararContainerPorExercicio() "

    ''' <summary>
    ''' Filters the general container into new per-column containers; they must be rebuilt on each
    ''' run because subTotalizarRegistro30 appends rows to them.
    ''' </summary>
    Private Sub subSepararContainerPorExercicio()
        glfContainerExercicioAtual = New clsContainer
        glfContainerexericioAnterior = New clsContainer
        glfContainerExercicioAtual.LoadFromContainer(glfContainerGeral, "nrColuna = '1'", False)
        glfContainerexericioAnterior.LoadFromContainer(glfContainerGeral, "nrColuna = '2'", False)
    End Sub

#End Region

#Region " private function GerarArquivoPDF(ByVal parCdUG as integer, ByVal parCaminho as string, ByRef parMensagemErro as string))"

    ''' <summary>
    ''' Older exercises skip the CSV pipeline entirely; the Anexo 15 class produces the report from
    ''' the unit code passed as a string.
    ''' </summary>
    Private Function GerarArquivoPDF(ByVal parCdUG As Integer, ByVal parCaminho As String, ByRef parMensagemErro As String) As Boolean
        Try
            glfAnexo15 = New clsLei4320Anexo15
            glfAnexo15.InitDatabase(glfArquivoINI)
            glfAnexo15.GerarRelatorio(CStr(parCdUG), parCaminho)
            glfAnexo15 = Nothing
            Return True
        Catch ex As Exception
            parMensagemErro = Err.Description
            DestruirObjetos()
        End Try
    End Function

#End Region

#Region "private sub subMapearCamposContainersDadosComCamposContainersLayout()"

    ''' <summary>
    ''' The mapping must be initialised with the number format before any register is mapped, since
    ''' every value is written through it.
    ''' </summary>
    Private Sub subMapearCamposContainersDadosComCamposContainersLayout()
        glfMapeamentoArquivoSICOM = New clsMapeamentoArquivoSICOM
        glfMapeamentoArquivoSICOM.Inicializar("0", FORMATO14CARACTERES)
        subMapearRegistro10()
        subMapearRegistro20()
        subMapearRegistro30()
    End Sub

    ''' <summary>
    ''' Register 10 maps the seven credit codes to their fields; the last key lists the same seven
    ''' codes joined by "+" for the total field, matching the codes summed as credits in
    ''' subTotalizarRegistro30.
    ''' </summary>
    Private Sub subMapearRegistro10()
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "412", "vlImpostos", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "422", "vlContribuicoes", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "432", "vlExploracoVendasDireitos", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "442", "vlVariacoesAumentativasFinanceiras", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "452", "vlTransfDelegacoesRecebidas", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "462", "vlValorizacaoAtivoDesincorPassivo", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "492", "vlOutrasVariacoesPatriAumentativas", 10, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "412+422+432+442+452+462+492", "vlTotalVPAumentativas", 10, 0, "", "")
    End Sub

    ''' <summary>
    ''' Register 20 does the same for the nine debit codes, with a "+" joined key for the total.
    ''' </summary>
    Private Sub subMapearRegistro20()
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "312", "vlDiminutivaPessoaEncargos", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "322", "vlPrevAssistenciais", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "332", "vlServicosCapitalFixo", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "342", "vlDiminutivaVariacoesFinanceiras", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "352", "vlTransfConcedidas", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "362", "vlDesvaloAtivoIncorpoPassivo", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "372", "vlTributarias", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "382", "vlMercadoriaVendidoServicos", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "392", "vlOutrasVariacoesPatriDiminutivas", 20, 0, "", "")
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "312+322+332+342+352+362+372+382+392", "vlTotalVPDiminutivas", 20, 0, "", "")
    End Sub

    ''' <summary>
    ''' The key must match the cdNivelContabil text that subTotalizarRegistro30 inserts, or register
    ''' 30 finds no value.
    ''' </summary>
    Private Sub subMapearRegistro30()
        glfMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabil", "ResultadoPatrimonialPeriodo", "vlResultadoPatrimonialPeriodo", 30, 0, "", "")
    End Sub

#End Region

#Region "private sub subImprimirRegistrosEmArquivos"

    ''' <summary>
    ''' Before 2017 each line carries a column marker after the register number, and previous-year
    ''' lines follow when a prior base exists. A 2016 run with a prior base writes six lines: 10;1;…
    ''' then 10;2;…, and the same for 20 and 30. From 2017 the marker is a single space and only the
    ''' three current-year lines are written.
    ''' </summary>
    Private Sub subImprimirRegistrosEmArquivo(ByVal parCaminho As String)
        Dim lExercicioAtual As String = "",
            lExercicioAnterior As String = ""
        If glbExercicio < 2017 Then
            lExercicioAtual = "1;"
            lExercicioAnterior = "2;"
        Else
            lExercicioAtual = " "
            lExercicioAnterior = " "
        End If

        glfArquivoCSV.AdicionarLinhaNoArquivo("10;" & lExercicioAtual & glfMapeamentoArquivoSICOM.funRetornaRegistro(10, "vlValor", glfContainerExercicioAtual, 0))
        If glfExisteBaseAnterior AndAlso glbExercicio < 2017 Then
            glfArquivoCSV.AdicionarLinhaNoArquivo("10;" & lExercicioAnterior & glfMapeamentoArquivoSICOM.funRetornaRegistro(10, "vlValor", glfContainerexericioAnterior, 0))
        End If

        glfArquivoCSV.AdicionarLinhaNoArquivo("20;" & lExercicioAtual & glfMapeamentoArquivoSICOM.funRetornaRegistro(20, "vlValor", glfContainerExercicioAtual, 0))
        If glfExisteBaseAnterior AndAlso glbExercicio < 2017 Then
            glfArquivoCSV.AdicionarLinhaNoArquivo("20;" & lExercicioAnterior & glfMapeamentoArquivoSICOM.funRetornaRegistro(20, "vlValor", glfContainerexericioAnterior, 0))
        End If

        glfArquivoCSV.AdicionarLinhaNoArquivo("30;" & lExercicioAtual & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlValor", glfContainerExercicioAtual, 0))
        If glfExisteBaseAnterior AndAlso glbExercicio < 2017 Then
            glfArquivoCSV.AdicionarLinhaNoArquivo("30;" & lExercicioAnterior & glfMapeamentoArquivoSICOM.funRetornaRegistro(30, "vlValor", glfContainerexericioAnterior, 0))
        End If
    End Sub

#End Region


#Region "private sub DestruirObjetos()"

    ''' <summary>
    ''' Drops the references so the next call builds fresh objects; it runs on both the success and
    ''' the exception paths.
    ''' </summary>
    Private Sub DestruirObjetos()
        glfAnexo15 = Nothing
        glfMapeamentoArquivoSICOM = Nothing
        glfArquivoCSV = Nothing
        glfContainerExercicioAtual = Nothing
        glfContainerexericioAnterior = Nothing
    End Sub

#End Region

End Class
