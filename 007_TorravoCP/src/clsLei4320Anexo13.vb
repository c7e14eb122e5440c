' Produces the financial balance report for a managing unit and month range, either as a PDF
' copied to a chosen folder or as an ADODB recordset. Both paths call subGeraAnexo13, which picks
' a generator by exercise year and state, and then read the module-level container
' modAnexo13.glfContainerAnx13PCA that the generator fills. The recordset path copies that data
' into this class's own container before converting it. The PDF path prints from the module
' container and then clears it.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports ADODB

<System.Runtime.InteropServices.ProgId("CPRel.clsLei4320Anexo13")> _
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)> _
<VBLibrary.VB6ObjectAttribute("CPRel.clsLei4320Anexo13")> _
Public Class clsLei4320Anexo13

    ''' <summary>
    ''' Passed to every generator; stays empty unless SetCaminhoApp is assigned first.
    ''' </summary>
    Private glfCaminhoApp As String = ""

    Private glfContainer As clsContainer

    Private objIAGlobals As New clsIAGlobals

    '-----------------------------------------------------------------------------
    ' FUNÇÃO     : SetCaminhoApp
    ' DESCRIÇÃO  : Define o caminho da aplicação
    '-----------------------------------------------------------------------------
    Public WriteOnly Property SetCaminhoApp() As String
        Set(Value As String)
            glfCaminhoApp = Value
        End Set
    End Property


    '-----------------------------------------------------------------------------
    ' SUB       : InitContainer
    ' DESCRIÇÃO : Inicia o Container.
    '-----------------------------------------------------------------------------
    Private Sub InitContainer()
        'Inicializa o container do relatório
        glfContainer = New clsContainer
        ' These five fields are the schema copied into by LoadFromContainer; DeleteAll then leaves
        ' the container empty with the schema in place.
        glfContainer.AddField("nrColuna", enuContainerDataType.eInteger)
        glfContainer.AddField("nrLinha", enuContainerDataType.eInteger)
        glfContainer.AddField("vlValor", enuContainerDataType.eCurrency)
        glfContainer.AddField("cdNivelContabil", enuContainerDataType.eInteger)
        glfContainer.AddField("dsConta", enuContainerDataType.eInteger)
        glfContainer.DeleteAll()
    End Sub

    '-----------------------------------------------------------------------------
    ' SUB       : DestroyContainer
    ' DESCRIÇÃO : Libera o container da memória
    '-----------------------------------------------------------------------------
    Private Sub DestroyContainer()
        'Libera o container da memória

        glfContainer = Nothing

    End Sub


    '-----------------------------------------------------------------------------
    ' FUNÇÃO     : InitDatabase
    ' DESCRIÇÃO  : Seta as variáveis públicas com dados carregados do INI.TXT da
    '              pasta de instalação.
    '-----------------------------------------------------------------------------
    Public Function InitDatabase(ByVal parINI As String)

        'Inicializa todas as variaveis globais
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)


        ' Returns Nothing on every call; its effect is the global initialisation that the
        ' generators rely on.
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns False when the chosen generator fails and True otherwise; the result itself lands in
    ''' modAnexo13.glfContainerAnx13PCA.
    ''' </summary>
    Private Function subGeraAnexo13(ByVal parUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parTipoGeracao As enuAnexosTipoGeracao) As Boolean

        Dim bRet As Boolean

        bRet = True
        ' The checks run newest first, so ES in 2018 or later takes the first branch, ES in 2017
        ' the second, and any other state or year the generic generator.
        If glbExercicio >= 2018 And glbUFPrefeitura = "ES" Then
            If fugGeraAnexo13_IA_ES_2018(parUG, parMesInicial, parMesFinal, False, parTipoGeracao, True, True, glfCaminhoApp) = False Then
                bRet = False
            End If
        ElseIf glbExercicio >= 2017 And glbUFPrefeitura = "ES" Then
            If fugGeraAnexo13_IA_ES_2017(parUG, parMesInicial, parMesFinal, False, parTipoGeracao, True, True, glfCaminhoApp) = False Then
                bRet = False
            End If
        Else
            If fugGeraAnexo13_IA(parUG, parMesInicial, parMesFinal, False, parTipoGeracao, True, True, glfCaminhoApp) = False Then
                bRet = False
            End If
        End If
        Return bRet

    End Function

    Public Sub subGeraBalancoFinanceiro(ByVal parUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parCaminho As String)

        Dim txtDataInicial As Date
        Dim txtDataFinal As Date
        Dim strUG As String

        ' Day 1 of each month is built from the month number and glbExercicio.
        txtDataInicial = VBLibrary.VB6Methods.CDate6("01/" & parMesInicial & "/" & glbExercicio)

        txtDataFinal = VBLibrary.VB6Methods.CDate6("01/" & parMesFinal & "/" & glbExercicio)
        strUG = ""

        ' The final date moves to the last day of its month; for example, month 2 becomes the last
        ' day of February of glbExercicio.
        txtDataFinal = fugRetornaUltimoDiaMes(txtDataFinal)

        If subGeraAnexo13(parUG, parMesInicial, parMesFinal, enuAnexosTipoGeracao.eGeracaoPDF) = True Then

            ' Reached only if generation succeeded; on failure no PDF is printed or copied.
            strUG = fugBuscaDsUG(parUG)

            Dim intCdRelatorio As Integer
            Dim intQuantidadePaginas As Integer
            ' Fixed report code and a single page for the spreadsheet print.
            intCdRelatorio = 175
            intQuantidadePaginas = 1

            sugImprimeXLSBalancoFinanceiro(intCdRelatorio, intQuantidadePaginas, txtDataInicial, txtDataFinal, strUG, enuAgrupaDespesa.AgrupaDestinacao, True, False, True, True, CInt(parUG), modAnexo13.glfContainerAnx13PCA, enumModeloAnexo13.enuModeloPCASP, enuAnexosTipoGeracao.eGeracaoPDF)

            ' The printed file has a fixed name in glbPathDatabase; it is copied as BF_ plus the
            ' year and then deleted.
            If FileExists(glbPathDatabase & "\CP175001.pdf") Then

                FileCopy(glbPathDatabase & "\CP175001.pdf", parCaminho & "\BF_" & glbExercicio & ".pdf")
                Kill(glbPathDatabase & "\CP175001.pdf")

            End If

            ' Clears the module container so a later call does not reuse this run's data.
            glfContainerAnx13PCA = Nothing

        End If
    End Sub

    Public Function RecordSetAnexo13(ByVal parUG As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short) As ADODB.Recordset
        Dim rsRecordset As ADODB.Recordset

        'Instancia objeto de coneversão de container para recordset
        Dim objContainerToADORecordSet As New clsContainerToADORecordSet

        ' Resets the local container before every run so earlier rows are not carried over.
        InitContainer()
        If subGeraAnexo13(parUG, parMesInicial, parMesFinal, enuAnexosTipoGeracao.eGeracaoXML) = True Then

            ' A source with no fields is skipped, and the method then returns Nothing.
            If glfContainerAnx13PCA.FieldCount > 0 Then
                glfContainer.LoadFromContainer(glfContainerAnx13PCA, "", False)

                ' A source at EOF takes the Insert call before conversion.
                If glfContainerAnx13PCA.EOF = True Then
                    glfContainer.Insert()
                End If

                rsRecordset = objContainerToADORecordSet.Convert(glfContainer, False)

            End If

        End If

        objContainerToADORecordSet = Nothing

        'Destroi Container
        DestroyContainer()

        ' rsRecordset stays Nothing when generation fails or the source has no fields, so callers
        ' must handle a Nothing result.
        RecordSetAnexo13 = rsRecordset

    End Function
End Class
