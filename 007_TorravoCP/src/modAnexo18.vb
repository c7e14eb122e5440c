' Builds the Anexo 18 tables Quadro 4 and Quadro 5, each as a pair of containers. The "Colunas"
' container is a single record: one currency field per item for the current exercise, then the
' same fields again for the prior exercise. The "Linhas" container holds one row per item. Each
' funConfigQuadro function fills the Colunas record from source containers and passes it to
' funColunasLinhas, which pairs field i with field i plus the column count to fill
' vlExercicioAtual and vlExercicioAnterior. The module-level locQuadro fields hold Colunas/Linhas
' pairs, the properties expose only the Linhas side, and funExcluiLinhasZeradas can strip rows
' whose values are zero.
Option Explicit On

Imports BibliotecaPrincipal.VBLibrary
Imports SULibrary
Imports Torravo.SICOF.Relatorios.ODBCTickets
Imports Torravo.CP.Utils
Imports GARMETIX.Financeira.FM.Dominio

Partial Public Module modAnexo18


#Region "variáveis glfs"

    ''' <summary>
    ''' Four group codes held as one comma-separated string rather than a collection, so any code
    ''' that uses them must split the string or embed it as text.
    ''' </summary>
    Private Const GRUPOS_BANCO As String = "1,2,13,17"
    ''' <summary>
    ''' Public fields of a module are shared by every caller for the life of the process, so a value
    ''' set during one report run stays until it is overwritten.
    ''' </summary>
    Public glfINReceitaNivel1 As String = ""
    Public glfINReceitaNivel2 As String = ""

    Public glfINUnidadeGestora As String = ""

    ''' <summary>
    ''' Created as soon as the module is first used, unlike the locQuadro fields, which start as
    ''' Nothing and are only filled when a quadro is built.
    ''' </summary>
    Private glfContainerDesembolsoPorTipo As New clsContainer

    Public glfContaIntegracaoAR As Integer

    ''' <summary>
    ''' The reference starts as Nothing and must be assigned before any code uses it.
    ''' </summary>
    Public glfDataBaseMvtoNovo As VBLibrary.DAODatabase

    ''' <summary>
    ''' These are private to the module, but because the module is declared Partial, code in its
    ''' other partial declarations can also set and read them.
    ''' </summary>
    Private glfDataInicial As Date
    Private glfDataFinal As Date
    Private glfConsiderarEstornos As Boolean
    Private glfSemIntraOFSS As Boolean
    Private glfIntraorcamentarias As Boolean

#End Region

    ''' <summary>
    ''' The filter text names vlExercicioAtual and vlExercicioAnterior, the fields that
    ''' funColunasLinhas creates, so this only works on containers with that layout. The parameter
    ''' is ByVal, so assigning a new container to it would never reach the caller. Instead, the same
    ''' object is emptied and refilled in place, and every reference the caller holds stays valid.
    ''' The function returns True in every case.
    ''' </summary>
    Private Function funExcluiLinhasZeradas(ByVal parQuadroLinhas As clsContainer, _
                                            ByVal parValoresAnoAnterior As Boolean) As Boolean
        'Função para excluir as linhas que estão com valores zerados do container passado

        Dim objContainer As New clsContainer
        ' Example: a row with current 0 and prior 150 is kept when parValoresAnoAnterior is True
        ' and dropped when it is False. A row with both values zero is dropped either way.
        Dim Condicao As String = "vlExercicioAtual <> 0"
        If parValoresAnoAnterior Then
            Condicao &= " OR vlExercicioAnterior <> 0"
        End If

        ' The kept rows are copied out first. DeleteAll must run after this copy, because
        ' reversing the two steps would leave nothing to copy back.
        objContainer.LoadFromContainer(parQuadroLinhas, Condicao, False)
        parQuadroLinhas.DeleteAll()
        ' An empty condition reloads every filtered row into the original container, in the order
        ' the filter produced them.
        parQuadroLinhas.LoadFromContainer(objContainer, "", False)

        objContainer = Nothing

        Return True

    End Function

#Region "variáveis locs"
    Private Const loccdRelatorio As Short = 920
    Private locTabelaPagOrc As String = ""
    Private locTabelaPagOrcEst As String = ""
    Private locTabelaPagRsp As String = ""
    Private locTabelaPagRspEst As String = ""

    ''' <summary>
    ''' For each quadro, Colunas is the one-record wide layout and Linhas holds the rows derived
    ''' from it. Only the Linhas side is exposed by the properties below.
    ''' </summary>
    Private locQuadro1Colunas As clsContainer = Nothing
    Private locQuadro1Linhas As clsContainer = Nothing

    Private locQuadro2Colunas As clsContainer = Nothing
    Private locQuadro2Linhas As clsContainer = Nothing

    Private locQuadro3Colunas As clsContainer = Nothing
    Private locQuadro3Linhas As clsContainer = Nothing

    Private locQuadro4Colunas As clsContainer = Nothing
    Private locQuadro4Linhas As clsContainer = Nothing

    Private locQuadro5Colunas As clsContainer = Nothing
    Private locQuadro5Linhas As clsContainer = Nothing

#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the live container reference, not a copy, so changes the caller makes show up here.
    ''' The value is Nothing before the quadro is built and after subDestroiContainerAnexo18 has
    ''' run.
    ''' </summary>
    Public ReadOnly Property getQuadro1Linhas() As clsContainer
        Get
            Return locQuadro1Linhas
        End Get
    End Property

    Public ReadOnly Property getQuadro2Linhas() As clsContainer
        Get
            Return locQuadro2Linhas
        End Get
    End Property

    Public ReadOnly Property getQuadro3Linhas() As clsContainer
        Get
            Return locQuadro3Linhas
        End Get
    End Property
    Public ReadOnly Property getQuadro4Linhas() As clsContainer
        Get
            Return locQuadro4Linhas
        End Get
    End Property

    Public ReadOnly Property getQuadro5Linhas() As clsContainer
        Get
            Return locQuadro5Linhas
        End Get
    End Property
#End Region

#Region "Sub Destroi Container"
    ''' <summary>
    ''' Only the ten module references are set to Nothing; the containers' contents are not cleared.
    ''' A caller that already took a container from a getter can keep using it, but the getters
    ''' return Nothing until the quadros are built again.
    ''' </summary>
    Public Sub subDestroiContainerAnexo18()
        locQuadro1Linhas = Nothing
        locQuadro2Linhas = Nothing
        locQuadro3Linhas = Nothing
        locQuadro4Linhas = Nothing
        locQuadro5Linhas = Nothing

        locQuadro1Colunas = Nothing
        locQuadro2Colunas = Nothing
        locQuadro3Colunas = Nothing
        locQuadro4Colunas = Nothing
        locQuadro5Colunas = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Both ByRef outputs are replaced: the Colunas container here, and the Linhas container inside
    ''' funColunasLinhas. Each of the six source containers is read at its current record through
    ''' the field vlTotal, so callers must position them first. The result is whatever
    ''' funColunasLinhas returns.
    ''' </summary>
    Public Function funConfigQuadro5(ByRef parQuadro5Colunas As clsContainer, _
                            ByRef parQuadro5Linhas As clsContainer, _
                            ByVal parDesembolsoJurosDividaInterna As clsContainer, _
                            ByVal parDesembolsoJurosDividaInternaAnt As clsContainer, _
                            ByVal parDesembolsoJurosDividaExterna As clsContainer, _
                            ByVal parDesembolsoJurosDividaExternaAnt As clsContainer, _
                            ByVal parDesembolsoOutrosEncargosDivida As clsContainer, _
                            ByVal parDesembolsoOutrosEncargosDividaAnt As clsContainer) As Boolean


        Dim FuncaoRetorno As Boolean
        Dim QtdeColunas As Short

        ' This is the number of current-exercise fields. It must match the size of the first block
        ' added below, because funColunasLinhas pairs field i with field i + 4 as that item's
        ' prior-exercise value.
        QtdeColunas = 4

        ' Montagem do Quadro 5 
        parQuadro5Colunas = New clsContainer

        parQuadro5Colunas.Name = "Quadro5"

        ' The order of these AddField calls sets the row order in Linhas and the pairing with the
        ' Ant block. Adding a field to one block without a matching field in the other shifts
        ' every later pair.
        parQuadro5Colunas.AddField("JurosCorrecaoMonetariaDividaInterna", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro5Colunas.AddField("JuroseCorrecaoMonetariaDividaExterna", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro5Colunas.AddField("OutroEncargosDivida", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro5Colunas.AddField("TotalJurosEncargosDivida", SULibrary.enuContainerDataType.cdtCurrency)

        parQuadro5Colunas.AddField("JurosCorrecaoMonetariaDividaInternaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro5Colunas.AddField("JuroseCorrecaoMonetariaDividaExternaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro5Colunas.AddField("OutroEncargosDividaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro5Colunas.AddField("TotalJurosEncargosDividaAnt", SULibrary.enuContainerDataType.cdtCurrency)

        ' Insert creates the single record that every FieldByName assignment below writes into.
        parQuadro5Colunas.Insert()

        parQuadro5Colunas.FieldByName("JurosCorrecaoMonetariaDividaInterna").AsCurrency = parDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency
        parQuadro5Colunas.FieldByName("JuroseCorrecaoMonetariaDividaExterna").AsCurrency = parDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency
        parQuadro5Colunas.FieldByName("OutroEncargosDivida").AsCurrency = parDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency
        ' The total is computed here, not read from a source. Example: interest 100, foreign
        ' interest 50 and other charges 25 give a total of 175.
        parQuadro5Colunas.FieldByName("TotalJurosEncargosDivida").AsCurrency = parQuadro5Colunas.FieldByName("JurosCorrecaoMonetariaDividaInterna").AsCurrency _
                                                                              + parQuadro5Colunas.FieldByName("JuroseCorrecaoMonetariaDividaExterna").AsCurrency _
                                                                              + parQuadro5Colunas.FieldByName("OutroEncargosDivida").AsCurrency


        parQuadro5Colunas.FieldByName("JurosCorrecaoMonetariaDividaInternaAnt").AsCurrency = parDesembolsoJurosDividaInternaAnt.FieldByName("vlTotal").AsCurrency
        parQuadro5Colunas.FieldByName("JuroseCorrecaoMonetariaDividaExternaAnt").AsCurrency = parDesembolsoJurosDividaExternaAnt.FieldByName("vlTotal").AsCurrency
        parQuadro5Colunas.FieldByName("OutroEncargosDividaAnt").AsCurrency = parDesembolsoOutrosEncargosDividaAnt.FieldByName("vlTotal").AsCurrency
        ' The prior-exercise total is summed the same way, using only the three Ant fields, so it
        ' does not depend on the current-exercise values.
        parQuadro5Colunas.FieldByName("TotalJurosEncargosDividaAnt").AsCurrency = parQuadro5Colunas.FieldByName("JurosCorrecaoMonetariaDividaInternaAnt").AsCurrency _
                                                                                  + parQuadro5Colunas.FieldByName("JuroseCorrecaoMonetariaDividaExternaAnt").AsCurrency _
                                                                                  + parQuadro5Colunas.FieldByName("OutroEncargosDividaAnt").AsCurrency

        'Criação da Estrutura do Quadro 5 (Linhas e Colunas)
        If Not funColunasLinhas(parQuadro5Linhas, _
                                parQuadro5Colunas, _
                                QtdeColunas) Then
            FuncaoRetorno = False
        Else
            ' The name is set only after funColunasLinhas has replaced the container with a new
            ' one that it does not name itself.
            parQuadro5Linhas.Name = "Quadro5"
            FuncaoRetorno = True
        End If

        Return FuncaoRetorno

    End Function


    ''' <summary>
    ''' Works like funConfigQuadro5 but with 29 items per exercise. Both data containers are read at
    ''' their current record; they are passed ByRef but never reassigned here.
    ''' </summary>
    Public Function funConfigQuadro4(ByRef parQuadro4Colunas As clsContainer, _
                            ByRef parQuadro4Linhas As clsContainer, _
                            ByRef parDadosDesembolsos As clsContainer, _
                            ByRef parDadosDesembolsosAnt As clsContainer _
                            ) As Boolean


        Dim FuncaoRetorno As Boolean
        Dim QtdeColunas As Short

        ' The 29 columns are the 28 function columns plus the total. The Ant block must add the
        ' same 29 names in the same order for the i / i + 29 pairing to hold.
        QtdeColunas = 29

        ' Montagem do Quadro 4 
        parQuadro4Colunas = New clsContainer

        parQuadro4Colunas.Name = "Quadro4"

        parQuadro4Colunas.AddField("Legislativa", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Judiciaria", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("EssencialJustica", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Administracao", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("DefesaNacional", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("SegurancaPublica", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("RelacoesExteriores", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("AssistenciaSocial", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("PrevidenciaSocial", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Saude", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Trabalho", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Educacao", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Cultura", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("DireitosCidadania", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Urbanismo", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Habitacao", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Saneamento", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("GestaoAmbiental", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("CienciaTecnologia", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Agricultura", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("OrganizacaoAgraria", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Industria", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("ComercioServicos", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Comunicacoes", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Energia", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("Transporte", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("DesportoLazer", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("EncargosEspeciais", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("TotalDesembolsosPessoalDemaisDespesasFuncao", SULibrary.enuContainerDataType.cdtCurrency)

        parQuadro4Colunas.AddField("LegislativaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("JudiciariaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("EssencialJusticaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("AdministracaoAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("DefesaNacionalAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("SegurancaPublicaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("RelacoesExterioresAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("AssistenciaSocialAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("PrevidenciaSocialAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("SaudeAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("TrabalhoAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("EducacaoAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("CulturaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("DireitosCidadaniaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("UrbanismoAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("HabitacaoAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("SaneamentoAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("GestaoAmbientalAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("CienciaTecnologiaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("AgriculturaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("OrganizacaoAgrariaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("IndustriaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("ComercioServicosAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("ComunicacoesAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("EnergiaAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("TransporteAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("DesportoLazerAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("EncargosEspeciaisAnt", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadro4Colunas.AddField("TotalDesembolsosPessoalDemaisDespesasFuncaoAnt", SULibrary.enuContainerDataType.cdtCurrency)


        parQuadro4Colunas.Insert()

        ' Source fields L22 through L49 map in order to the 28 function columns, from L22 to
        ' Legislativa through L49 to EncargosEspeciais. Changing either the column order or the
        ' field numbers breaks this positional match.
        parQuadro4Colunas.FieldByName("Legislativa").AsCurrency = parDadosDesembolsos.FieldByName("L22").AsCurrency
        parQuadro4Colunas.FieldByName("Judiciaria").AsCurrency = parDadosDesembolsos.FieldByName("L23").AsCurrency
        parQuadro4Colunas.FieldByName("EssencialJustica").AsCurrency = parDadosDesembolsos.FieldByName("L24").AsCurrency
        parQuadro4Colunas.FieldByName("Administracao").AsCurrency = parDadosDesembolsos.FieldByName("L25").AsCurrency
        parQuadro4Colunas.FieldByName("DefesaNacional").AsCurrency = parDadosDesembolsos.FieldByName("L26").AsCurrency
        parQuadro4Colunas.FieldByName("SegurancaPublica").AsCurrency = parDadosDesembolsos.FieldByName("L27").AsCurrency
        parQuadro4Colunas.FieldByName("RelacoesExteriores").AsCurrency = parDadosDesembolsos.FieldByName("L28").AsCurrency
        parQuadro4Colunas.FieldByName("AssistenciaSocial").AsCurrency = parDadosDesembolsos.FieldByName("L29").AsCurrency
        parQuadro4Colunas.FieldByName("PrevidenciaSocial").AsCurrency = parDadosDesembolsos.FieldByName("L30").AsCurrency
        parQuadro4Colunas.FieldByName("Saude").AsCurrency = parDadosDesembolsos.FieldByName("L31").AsCurrency
        parQuadro4Colunas.FieldByName("Trabalho").AsCurrency = parDadosDesembolsos.FieldByName("L32").AsCurrency
        parQuadro4Colunas.FieldByName("Educacao").AsCurrency = parDadosDesembolsos.FieldByName("L33").AsCurrency
        parQuadro4Colunas.FieldByName("Cultura").AsCurrency = parDadosDesembolsos.FieldByName("L34").AsCurrency
        parQuadro4Colunas.FieldByName("DireitosCidadania").AsCurrency = parDadosDesembolsos.FieldByName("L35").AsCurrency
        parQuadro4Colunas.FieldByName("Urbanismo").AsCurrency = parDadosDesembolsos.FieldByName("L36").AsCurrency
        parQuadro4Colunas.FieldByName("Habitacao").AsCurrency = parDadosDesembolsos.FieldByName("L37").AsCurrency
        parQuadro4Colunas.FieldByName("Saneamento").AsCurrency = parDadosDesembolsos.FieldByName("L38").AsCurrency
        parQuadro4Colunas.FieldByName("GestaoAmbiental").AsCurrency = parDadosDesembolsos.FieldByName("L39").AsCurrency
        parQuadro4Colunas.FieldByName("CienciaTecnologia").AsCurrency = parDadosDesembolsos.FieldByName("L40").AsCurrency
        parQuadro4Colunas.FieldByName("Agricultura").AsCurrency = parDadosDesembolsos.FieldByName("L41").AsCurrency
        parQuadro4Colunas.FieldByName("OrganizacaoAgraria").AsCurrency = parDadosDesembolsos.FieldByName("L42").AsCurrency
        parQuadro4Colunas.FieldByName("Industria").AsCurrency = parDadosDesembolsos.FieldByName("L43").AsCurrency
        parQuadro4Colunas.FieldByName("ComercioServicos").AsCurrency = parDadosDesembolsos.FieldByName("L44").AsCurrency
        parQuadro4Colunas.FieldByName("Comunicacoes").AsCurrency = parDadosDesembolsos.FieldByName("L45").AsCurrency
        parQuadro4Colunas.FieldByName("Energia").AsCurrency = parDadosDesembolsos.FieldByName("L46").AsCurrency
        parQuadro4Colunas.FieldByName("Transporte").AsCurrency = parDadosDesembolsos.FieldByName("L47").AsCurrency
        parQuadro4Colunas.FieldByName("DesportoLazer").AsCurrency = parDadosDesembolsos.FieldByName("L48").AsCurrency
        parQuadro4Colunas.FieldByName("EncargosEspeciais").AsCurrency = parDadosDesembolsos.FieldByName("L49").AsCurrency
        ' Unlike Quadro 5, the total is copied from vlTotalDesembolsos rather than summed. The
        ' total row therefore shows the source's figure even if it differs from the sum of the 28
        ' columns.
        parQuadro4Colunas.FieldByName("TotalDesembolsosPessoalDemaisDespesasFuncao").AsCurrency = parDadosDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency

        ' The prior-exercise values use the same L22–L49 mapping, read from
        ' parDadosDesembolsosAnt.
        parQuadro4Colunas.FieldByName("LegislativaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L22").AsCurrency
        parQuadro4Colunas.FieldByName("JudiciariaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L23").AsCurrency
        parQuadro4Colunas.FieldByName("EssencialJusticaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L24").AsCurrency
        parQuadro4Colunas.FieldByName("AdministracaoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L25").AsCurrency
        parQuadro4Colunas.FieldByName("DefesaNacionalAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L26").AsCurrency
        parQuadro4Colunas.FieldByName("SegurancaPublicaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L27").AsCurrency
        parQuadro4Colunas.FieldByName("RelacoesExterioresAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L28").AsCurrency
        parQuadro4Colunas.FieldByName("AssistenciaSocialAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L29").AsCurrency
        parQuadro4Colunas.FieldByName("PrevidenciaSocialAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L30").AsCurrency
        parQuadro4Colunas.FieldByName("SaudeAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L31").AsCurrency
        parQuadro4Colunas.FieldByName("TrabalhoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L32").AsCurrency
        parQuadro4Colunas.FieldByName("EducacaoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L33").AsCurrency
        parQuadro4Colunas.FieldByName("CulturaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L34").AsCurrency
        parQuadro4Colunas.FieldByName("DireitosCidadaniaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L35").AsCurrency
        parQuadro4Colunas.FieldByName("UrbanismoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L36").AsCurrency
        parQuadro4Colunas.FieldByName("HabitacaoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L37").AsCurrency
        parQuadro4Colunas.FieldByName("SaneamentoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L38").AsCurrency
        parQuadro4Colunas.FieldByName("GestaoAmbientalAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L39").AsCurrency
        parQuadro4Colunas.FieldByName("CienciaTecnologiaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L40").AsCurrency
        parQuadro4Colunas.FieldByName("AgriculturaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L41").AsCurrency
        parQuadro4Colunas.FieldByName("OrganizacaoAgrariaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L42").AsCurrency
        parQuadro4Colunas.FieldByName("IndustriaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L43").AsCurrency
        parQuadro4Colunas.FieldByName("ComercioServicosAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L44").AsCurrency
        parQuadro4Colunas.FieldByName("ComunicacoesAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L45").AsCurrency
        parQuadro4Colunas.FieldByName("EnergiaAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L46").AsCurrency
        parQuadro4Colunas.FieldByName("TransporteAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L47").AsCurrency
        parQuadro4Colunas.FieldByName("DesportoLazerAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L48").AsCurrency
        parQuadro4Colunas.FieldByName("EncargosEspeciaisAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L49").AsCurrency
        parQuadro4Colunas.FieldByName("TotalDesembolsosPessoalDemaisDespesasFuncaoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("vlTotalDesembolsos").AsCurrency

        'Criação da Estrutura do Quadro 4 (Linhas e Colunas)
        If Not funColunasLinhas(parQuadro4Linhas, _
                                parQuadro4Colunas, _
                                QtdeColunas) Then
            FuncaoRetorno = False
        Else

            ' The Linhas container is named here because funColunasLinhas creates it without a
            ' name.
            parQuadro4Linhas.Name = "Quadro4"
            FuncaoRetorno = True
        End If

        Return FuncaoRetorno

    End Function


    ''' <summary>
    ''' Always replaces the caller's Linhas variable with a new container. It only reads
    ''' parQuadroColunas at its current record, and it needs that record to have at least twice
    ''' parQtdeColunas fields, current block first and prior block second.
    ''' </summary>
    Public Function funColunasLinhas(ByRef parQuadroLinhas As clsContainer, _
                                     ByRef parQuadroColunas As clsContainer, _
                                     ByVal parQtdeColunas As Short) As Boolean

        parQuadroLinhas = New clsContainer
        parQuadroLinhas.AddField("dsDescricao", SULibrary.enuContainerDataType.cdtString)
        parQuadroLinhas.AddField("vlExercicioAtual", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadroLinhas.AddField("vlExercicioAnterior", SULibrary.enuContainerDataType.cdtCurrency)
        parQuadroLinhas.AddField("dsTituloLinha", SULibrary.enuContainerDataType.cdtString)
        parQuadroLinhas.AddField("inTipoRegistro", SULibrary.enuContainerDataType.cdtString)
        parQuadroLinhas.AddField("inNivel", SULibrary.enuContainerDataType.cdtString)
        parQuadroLinhas.AddField("dsNota", SULibrary.enuContainerDataType.cdtString)

        parQuadroLinhas.DeleteAll()

        ' Builds one row per current-exercise column, in field order. Example for Quadro 5 with 4
        ' columns, i = 2: the row takes JuroseCorrecaoMonetariaDividaExterna as its description
        ' and current value, and field 6, JuroseCorrecaoMonetariaDividaExternaAnt, as its prior
        ' value.
        For i As Short = 1 To parQtdeColunas
            parQuadroLinhas.Insert()

            ' The column's field name is both the row description and the key for the title, type
            ' and level lookups below. Renaming a Colunas field therefore changes both the
            ' description and the lookup results.
            parQuadroLinhas.FieldByName("dsDescricao").AsString = parQuadroColunas.Field(i).Name
            parQuadroLinhas.FieldByName("vlExercicioAtual").AsCurrency = parQuadroColunas.Field(i).AsCurrency
            ' The prior value is found by position, not by name, so this line relies on the Ant
            ' block mirroring the current block exactly.
            parQuadroLinhas.FieldByName("vlExercicioAnterior").AsCurrency = parQuadroColunas.Field(i + parQtdeColunas).AsCurrency
            parQuadroLinhas.FieldByName("dsTituloLinha").AsString = funBuscaTituloLinhasAnexo18(parQuadroColunas.Field(i).Name)
            parQuadroLinhas.FieldByName("inTipoRegistro").AsString = funBuscaTipoRegistroAnexo18(parQuadroColunas.Field(i).Name)
            parQuadroLinhas.FieldByName("inNivel").AsString = funBuscaNivelAnexo18(parQuadroColunas.Field(i).Name)

            ' The note is looked up only for exercises before 2020. From 2020 onward, dsNota is
            ' never assigned in any row.
            If Torravo.CP.modConstantesGerais.glbExercicio < 2020 Then
                parQuadroLinhas.FieldByName("dsNota").AsString = funBuscaNotaAnexo18(parQuadroColunas.Field(i).Name)
            End If
        Next

        ' Returns True once every row is filled. The False branches in funConfigQuadro4 and
        ' funConfigQuadro5 depend on this return value.
        Return True

    End Function

End Module
