' Builds a balance sheet report file for COM callers. GerarArquivo creates a clsLei4320Anexo14,
' initialises its database from the INI path, and picks CSV output for exercise years from 2016
' onward or PDF output for earlier years. Only the CSV call receives the flag exposed by
' GerouExercicioAnterior. GerarRelatorioBalancoPatrimonialPdf2021 sets a global system value, then
' copies named filter fields into a DTO for a module routine.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

''' <summary>
''' ProgId and VB6ObjectAttribute publish the class under the same name to COM clients.
''' </summary>
<ProgId("CPRel.clsMG_PCA_BP"), VB6ObjectAttribute("CPRel.clsMG_PCA_BP")> Public Class clsMG_PCA_BP


    Private glfAnexo14 As clsLei4320Anexo14
    Private glfArquivoINI As String = ""
    ''' <summary>
    ''' Starts False and is never reset here, so after a PDF run it still holds whatever an earlier
    ''' CSV run on this instance left.
    ''' </summary>
    Private _glfGerouExercicioAnterior As Boolean

    Public ReadOnly Property GerouExercicioAnterior() As Boolean
        Get
            GerouExercicioAnterior = _glfGerouExercicioAnterior
        End Get
    End Property

    Public Function GerarArquivo(ByVal parExercicio As Short, ByVal parINI As String,
                             ByVal parMesInicial As Short, ByVal parMesFinal As Short,
                             ByVal parCdUG As String, ByVal parCaminho As String,
                             ByVal parMensagemErro As String) As Boolean

        ' A new instance is made on every call, and InitDatabase must run on it before either
        ' generator is called.
        glfAnexo14 = New clsLei4320Anexo14

        glfArquivoINI = parINI
        glfAnexo14.InitDatabase(glfArquivoINI)

        ' Year 2016 gives CSV output and 2015 gives PDF output; both calls pass parMesFinal and
        ' the literal 4, and the method returns whatever the chosen generator returns.
        If parExercicio >= 2016 Then
            GerarArquivo = glfAnexo14.FunGerarCSVAnexo14(parMesFinal, 4, parCdUG, parCaminho, glfArquivoINI, _glfGerouExercicioAnterior)

        Else
            GerarArquivo = glfAnexo14.FunGerarPDFAnexo14(parMesFinal, 4, parCdUG, parCaminho)

        End If

    End Function

    ''' <summary>
    ''' Each DTO member is read by field name from the container; IdEncerramento becomes True for
    ''' any nonzero value, so 2 gives True and 0 gives False.
    ''' </summary>
    Public Sub GerarRelatorioBalancoPatrimonialPdf2021(parFiltro As SULibrary.clsContainer)

        ' The global is set before the call, so it already holds TORRAVO_IA when the report
        ' routine runs.
        glbSistema = enumSistema.TORRAVO_IA
        modAnexo14.GerarArquivoBalancoPatrimonialPdf(New RelAnexo14MGDto With {
            .CodigoUnidadeGestora = parFiltro.FieldByName("CodigoUnidadeGestora").AsString,
            .NumeroRelatorio = parFiltro.FieldByName("NumeroRelatorio").AsInteger,
            .DescricaoUnidadeGestora = parFiltro.FieldByName("DescricaoUnidadeGestora").AsString,
            .Exercicio = parFiltro.FieldByName("Exercicio").AsInteger,
            .DataInicial = parFiltro.FieldByName("DataInicial").AsDate,
            .DataFinal = parFiltro.FieldByName("DataFinal").AsDate,
            .IdEncerramento = parFiltro.FieldByName("IdEncerramento").AsInteger <> 0,
            .NrPaginaInicial = parFiltro.FieldByName("NrPaginaInicial").AsInteger,
            .PrefixoBase = parFiltro.FieldByName("PrefixoBase").AsString,
            .ListaAtivoPassivo = parFiltro.FieldByName("ListaAtivoPassivo").AsInteger,
            .ListaContaCompensacao = parFiltro.FieldByName("ListaContaCompensacao").AsInteger,
            .ListarMovAnual = parFiltro.FieldByName("ListarMovAnual").AsBoolean,
            .ListarMovPeriodo = parFiltro.FieldByName("ListarMovPeriodo").AsBoolean,
            .SuperavirDeficitFinanceiro = parFiltro.FieldByName("SuperavirDeficitFinanceiro").AsInteger,
            .AtributoSuperavitFinanceiro = parFiltro.FieldByName("AtributoSuperavitFinanceiro").AsInteger,
            .NrNivel = parFiltro.FieldByName("NrNivel").AsInteger,
            .ConsideraMovIntraOFSS = parFiltro.FieldByName("ConsideraMovIntraOFSS").AsInteger,
            .TipoAgrupamento = parFiltro.FieldByName("TipoAgrupamento").AsShort,
            .Ini = parFiltro.FieldByName("Ini").AsString,
            .CaminhoPdf = parFiltro.FieldByName("CaminhoPdf").AsString,
            .DiretorioExecutavel = parFiltro.FieldByName("diretorioExecutavel").AsString,
            .ArquivoStimulsoft = parFiltro.FieldByName("ArquivoStimulsoft").AsString
        })
    End Sub

End Class
