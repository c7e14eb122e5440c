' Generates a fiscal report by copying the caller's options into class-level fields and then
' handing off to a layout routine chosen by the global exercise year. Before that hand-off, it
' settles the thousands scaling and mask code, and it fetches the limit percentage from the
' database when the caller passes zero. The report query uses the shared database globals that
' InitDatabase sets up. Two read-only properties expose the stored guarantee total and percentage.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Repositorio
Imports GARMETIX.Financeira.Dominio

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RGF_ANEXO03")> _
<VB6Annotation(GlobalClass:=True)> _
<VB6Object("CPRel.clsSICONFI_RGF_ANEXO03")> _
Partial Public Class clsSICONFI_RGF_ANEXO03

    '---------------------------------------------------------------------------------
    ' Constantes do relatório
    '---------------------------------------------------------------------------------
    Const cCodigoRelatorio As Int16 = 540
    ''' <summary>
    ''' Used only by InitDatabase to set up the shared database state.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals
    Dim glfUGRPPS As String = ""
    Dim glfDtMesFinal As Int16
    Dim glfDtMesInicial As Int16
    Dim glfImprimeSemestral As Boolean
    Dim glfGeracaoRelatorio As Boolean
    Dim glfQuadroXLS As Int16
    Dim glfCdRelatorio As Int16
    Dim glfMilhares As Boolean
    Dim glfQuadrimestre As Int16
    Dim glfLocMilhares As Int16
    ''' <summary>
    ''' Reset to zero at the start of every GerarRelatorio call.
    ''' </summary>
    Dim glfContadorLinha As Int16
    ''' <summary>
    ''' A value of zero means no limit was supplied, which makes GerarRelatorio look one up.
    ''' </summary>
    Dim glfpcLimiteSenadoFederal As Double
    Dim glfDsComentario1 As String = ""
    Dim glfDsComentario2 As String = ""
    Dim glfDsComentario3 As String = ""
    Dim glfNrSaltoLinhas As Int16
    Dim glfIdImprimeRodape As String = ""
    Dim glfGarantiasConcedidas As clsContainer
    Dim glfContraGarantiasConcedidas As clsContainer
    Dim locvlRCL() As Decimal
    Dim glfValoresRCLPeriodo As clsContainer
    Dim glfDivergenciasRCL As clsContainer
    Dim glfValoresRCLPadrao As Boolean = False
    Dim glfValor As Int16
    Dim clsRREOAnexo03_Receitas As New SULibrary.clsContainer
    Dim clsRREOAnexo03_Deducoes As New SULibrary.clsContainer
    Dim glfvlTransfObrigEmendasIndividuaisExercicioAnterior As Decimal
    Dim glfvlTransfObrigEmendasIndividuais1 As Decimal
    Dim glfvlTransfObrigEmendasIndividuais2 As Decimal
    Dim glfvlTransfObrigEmendasIndividuais3 As Decimal
    ''' <summary>
    ''' Keyed by Int16; no entries are added in the code shown here.
    ''' </summary>
    Private glfTotaisRelatorio As New Dictionary(Of Int16, glfValoresRelatorio)

    '---------------------------------------------------------------------------------
    ' Procedimentos de impressão
    '---------------------------------------------------------------------------------
    Dim locLinhaXLS As Int32
    ''' <summary>
    ''' Set together with glfLocMilhares: mask 1 goes with the thousands scale of 1000, and mask 3
    ''' with a scale of 1.
    ''' </summary>
    Dim locMascaraXLS As Int16
    Dim locFonteXLS As Int16

    'Portal Transparência
    '================================
    Dim glfVlTotaVGarantias As Decimal
    Dim glfVlPercGarantiasSobreRCL As Decimal

    ''' <summary>
    ''' Has no setter, so the value can only change inside this class.
    ''' </summary>
    Public ReadOnly Property ValorTotalVGarantias() As Decimal
        Get
            Return glfVlTotaVGarantias
        End Get
    End Property

    Public ReadOnly Property PercentualGarantiasSobreRCL() As Decimal
        Get
            Return glfVlPercGarantiasSobreRCL
        End Get
    End Property

    ''' <summary>
    ''' Passes the INI path to the global initializer with the budgeting system selected; the two
    ''' Boolean flags are passed as they stand.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Orcamento, True)

    End Function


    ''' <summary>
    ''' The optional containers default to Nothing and are stored as given. Every argument
    ''' overwrites its field, so nothing carries over from an earlier call except fields not
    ''' assigned here.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal pardtMesInicial As Int16, _
                                                ByVal pardtMesFinal As Int16, _
                                                ByVal parImprimeSemestral As Boolean, _
                                                ByVal parUGRPPS As String, _
                                                ByVal parQuadrimestre As Int16, _
                                                ByVal parMilhares As Boolean, _
                                                ByVal parCdRelatorio As Int16, _
                                                ByVal parGeraRelatorio As Boolean, _
                                                Optional ByVal parGarantiasConcedidas As clsContainer = Nothing, _
                                                Optional ByVal parContraGarantiasConcedidas As clsContainer = Nothing, _
                                                Optional ByVal parpcLimiteSenadoFederal As Double = 0, _
                                                Optional ByVal parnrSaltoLinhas As Int16 = 0, _
                                                Optional ByVal pardsComentario1 As String = "", _
                                                Optional ByVal pardsComentario2 As String = "", _
                                                Optional ByVal pardsComentario3 As String = "", _
                                                Optional ByVal paridImprimeRodape As String = "", Optional ByVal parDivergenciaRCL As clsContainer = Nothing)

        'Projeto dos comentarios variaveis
        '================================================================================================================================
        glfDsComentario1 = pardsComentario1
        glfDsComentario2 = pardsComentario2
        glfDsComentario3 = pardsComentario3
        glfNrSaltoLinhas = parnrSaltoLinhas
        glfIdImprimeRodape = paridImprimeRodape
        '================================================================================================================================

        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal
        glfImprimeSemestral = parImprimeSemestral
        glfUGRPPS = parUGRPPS
        glfGeracaoRelatorio = parGeraRelatorio
        glfCdRelatorio = parCdRelatorio
        glfMilhares = parMilhares
        glfQuadrimestre = parQuadrimestre
        glfpcLimiteSenadoFederal = parpcLimiteSenadoFederal
        glfGarantiasConcedidas = parGarantiasConcedidas
        glfContraGarantiasConcedidas = parContraGarantiasConcedidas
        glfDivergenciasRCL = parDivergenciaRCL

        ' Restarts row counting so that a second report on the same instance does not continue
        ' from the first one's count.
        glfContadorLinha = 0

        ' For example, parMilhares = True gives a scale of 1000 with mask 1, and False gives a
        ' scale of 1 with mask 3.
        If glfMilhares = True Then
            glfLocMilhares = 1000
            locMascaraXLS = 1
        Else
            glfLocMilhares = 1
            locMascaraXLS = 3
        End If

        ' Only a zero percentage triggers the lookup. The first row for idPoder 1 and cdConta 5
        ' supplies pcIndice. If no row is found, the limit stays zero.
        If glfpcLimiteSenadoFederal = 0 Then
            glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 AND cdConta = 5"
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, _
                                      TipoRecordset.Snapshot, _
                                      glbPlataforma) Then
                ' If the recordset cannot be opened, the sub leaves without producing any output,
                ' but the fields assigned above keep their new values.
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                glfpcLimiteSenadoFederal = glbSnapShot("pcIndice").Value
            End If

            ' Closed whether or not a row was read.
            glbSnapShot.Close()
        End If

        ' For exercise years 2018 and later, accounting balances up to the final month are loaded
        ' before the newer layout runs. Earlier years go straight to ImprimeXLS without that load.
        If glbExercicio >= 2018 Then
            CarregarSaldosContabeis(pardtMesFinal, glfMilhares, glfImprimeSemestral)
            ImprimeXLS_2018()
        Else
            ImprimeXLS()
        End If


    End Sub


End Class
