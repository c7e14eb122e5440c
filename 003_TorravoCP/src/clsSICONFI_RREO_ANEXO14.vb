' Generates the RREO Annex 14 report. InitDatabase passes an INI path to objIAGlobals to set up
' the database, and GerarRelatorio then queries through glbDatabase and glbDataBaseODBC.
' GerarRelatorio copies every argument into class fields, picks a number scale and display mask,
' and checks whether the fiscal year is closed only when the final month is 12. It then loads the
' ConfiguracaoRelatorio row for the report code into the loc fields and calls ImprimeRelatorioXLS.
' Because that printing step runs inside GerarRelatorio, all fields must be set before it is
' called.
#Region "Imports"

Imports GARMETIX.Financeira.CP.Relatorios.modGeral
Imports GARMETIX.Financeira.CP.Relatorios.modGeral_BD

Imports Torravo.CP.clsConstante
Imports VBLibrary
Imports VBLibrary.Constants
Imports VBLibrary.Compatibility.VB6
Imports VBLibrary.VB6
Imports SULibrary
Imports VB6 = VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Boundaries
Imports GARMETIX.Financeira.CP.Aplicacao.Relatorios.Boundaries
Imports GARMETIX.Financeira.Dominio.Contabil
Imports GARMETIX.Financeira.Dominio.Contabil.Boundaries
Imports GARMETIX.Financeira.Aplicacao.Boundaries
Imports GARMETIX.Financeira.Dominio.Relatorios
#End Region
<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO14")>
<VBLibrary.VB6Annotation(GlobalClass:=True)>
<VBLibrary.VB6Object("CPRel.clsSICONFI_RREO_ANEXO14")>
Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Created together with the instance, so InitDatabase can delegate to it without any setup
    ''' step beforehand.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    Private glfUGRPPS As String = ""
    Private glfDtMesFinal As Short
    Private glfDtMesInicial As Short
    Private glfGeracaoRelatorio As Boolean
    Private glfConjuntoXLS As Short
    Private glfCdRelatorio As Short
    Private glfMilhares As Boolean
    Private glfAnexo8MSC As Boolean
    Private glfidRPPS As Boolean
    Private glfcdUGRPPSPrevidenciaria As Short
    Private glfcdUGRPPSFinanceira As Short
    Private glfCicloFechadoConjunto01 As Boolean
    Private glfCicloFechadoConjunto02 As Boolean
    Private glfCicloFechadoConjunto03 As Boolean
    Private glfCicloFechadoConjunto04 As Boolean
    Private glfCicloFechadoConjunto05 As Boolean
    Private glfCicloFechadoConjunto06 As Boolean
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfNrSaltoLinhas As Short
    Private glfIdImprimeRodape As String = ""
    Private glfNameUsuario As String = ""

    ''' <summary>
    ''' Scale factor for values. It is 1 by default and 1000 when the caller asks for thousands;
    ''' locMascara is set alongside it.
    ''' </summary>
    Private locMilhares As Short
    Private locInstituicao As Short
    ''' <summary>
    ''' Year-closing flag stored as a Short. Converting a Boolean gives -1 for True, so this holds
    ''' -1 when closed and 0 otherwise.
    ''' </summary>
    Private locidEncerramento As Short
    Private locMascara As String = ""
    ''' <summary>
    ''' Containers passed in by the caller for the six Annex 14 sets. Each one is Nothing when its
    ''' optional argument is omitted.
    ''' </summary>
    Private glfAnexo14Conjunto1          As SULibrary.clsContainer
    Private glfAnexo14Conjunto2          As SULibrary.clsContainer
    Private glfAnexo14Conjunto3          As SULibrary.clsContainer
    Private glfAnexo14Conjunto4          As SULibrary.clsContainer
    Private glfAnexo14Conjunto5          As SULibrary.clsContainer
    Private glfAnexo14Conjunto6          As SULibrary.clsContainer
    Private snpRelatorio                As DAORecordset
    Dim locTipoRelatorio               As Short
    ''' <summary>
    ''' Fixed-length string of 11 characters, padded or cut to that size on assignment.
    ''' </summary>
    Dim locNrSerie                     As VB6FixedString = New VB6FixedString(11)
    Dim locTotalEmpenhadoBim As Decimal
    Dim locTotalEmpenhadoAno As Decimal
    Dim locTotalPagoAno As Decimal
    Dim locTotalLiquidadoBim As Decimal
    Dim locTotalLiquidadoAno As Decimal
    Dim locTotalNaoProcessado As Decimal
    Dim locVlTotalSuperavitInicial As Decimal
    Dim locVlTotalSuperavit As Decimal
    Dim locvlTotalPrevisto As Decimal
    Dim locVlCalculo As Decimal
    Dim locLinXLS As Integer
    Dim snpConfiguracaoRelatorio As DAORecordset
    Dim locnrSaltoLinhas As Double
    ''' <summary>
    ''' These fields hold footer values read from ConfiguracaoRelatorio. They are kept apart from
    ''' the glf footer fields that come from the caller's arguments.
    ''' </summary>
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short

    Dim glfidTipoPlanilha As enuTipoPlanilha
    Dim glfFonteDiferente As Short

    Private clsAnexo14Conjunto1 As SULibrary.clsContainer
    Private clsAnexo14Conjunto2 As SULibrary.clsContainer
    Private clsAnexo14Conjunto3 As SULibrary.clsContainer
    Private clsAnexo14Conjunto4 As SULibrary.clsContainer
    Private clsAnexo14Conjunto5 As SULibrary.clsContainer
    Private clsAnexo14Conjunto6 As SULibrary.clsContainer
    Private clsRREOAnexo03_Receitas As New SULibrary.clsContainer
    Private clsRREOAnexo03_Deducoes As New SULibrary.clsContainer
    Private clsDivergenciasRCL As SULibrary.clsContainer
    Private clsAnexo06RREO_ReceitasPrimarias As New SULibrary.clsContainer
    Private clsAnexo06RREO_DespesasPrimarias As New SULibrary.clsContainer
    Private clsAnexo06RREO_MetasFiscais As New SULibrary.clsContainer
    Private clsAnexo07RREO_OrgaoOrcamentario As New SULibrary.clsContainer
    Private clsAnexo07RREO_OrgaoIntra As New SULibrary.clsContainer
    Private clsReceitasAnexo09 As SULibrary.clsContainer
    Private clsDespesasAnexo09 As SULibrary.clsContainer
    Private clsRREOAnexo10_ProjecaoAtuarial As New SULibrary.clsContainer
    Private clsReceitasAnexo11 As SULibrary.clsContainer
    Private clsDespesasAnexo11 As SULibrary.clsContainer
    Private clsSaldosAnexo11 As SULibrary.clsContainer
    Private clsAnexo13RREO_TotalDespesasPPP As New SULibrary.clsContainer
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private clsContainerIA As SULibrary.clsContainer

    ''' <summary>
    ''' Passes the INI path on with the fixed arguments False, 0 and True. It must run before
    ''' GerarRelatorio, whose query goes through the shared database globals.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, 0, True)
    End Function

    Public Sub GerarRelatorio(ByVal pardtMesInicial As Short, _
                                    ByVal pardtMesFinal As Short, _
                                    ByVal parUGRPPS As String, _
                                    ByVal parMilhares As Boolean, _
                                    ByVal parCdRelatorio As Short, _
                                    ByVal parGeraRelatorio As Boolean, _
                                    ByVal parIDRPPS As Boolean, _
                                    Optional ByVal parAnexo14Conjunto1 As SULibrary.clsContainer = Nothing, _
                                    Optional ByVal parAnexo14Conjunto2 As SULibrary.clsContainer = Nothing, _
                                    Optional ByVal parAnexo14Conjunto3 As SULibrary.clsContainer = Nothing, _
                                    Optional ByVal parAnexo14Conjunto4 As SULibrary.clsContainer = Nothing, _
                                    Optional ByVal parAnexo14Conjunto5 As SULibrary.clsContainer = Nothing, _
                                    Optional ByVal parAnexo14Conjunto6 As SULibrary.clsContainer = Nothing, _
                                    Optional ByVal parnrSaltoLinhas As Short = 0, _
                                    Optional ByVal pardsComentario1 As String = "", _
                                    Optional ByVal pardsComentario2 As String = "", _
                                    Optional ByVal pardsComentario3 As String = "", _
                                    Optional ByVal paridImprimeRodape As String = "", _
                                    Optional ByVal parNameUsuario As String = "", _
                                    Optional ByVal parAnexo8MSC As Boolean = True)

        ' Stored as given, with no Nothing check, so later code sees exactly what the caller
        ' passed.
        glfAnexo14Conjunto1 = parAnexo14Conjunto1
        glfAnexo14Conjunto2 = parAnexo14Conjunto2
        glfAnexo14Conjunto3 = parAnexo14Conjunto3
        glfAnexo14Conjunto4 = parAnexo14Conjunto4
        glfAnexo14Conjunto5 = parAnexo14Conjunto5
        glfAnexo14Conjunto6 = parAnexo14Conjunto6

        glfNameUsuario = parNameUsuario

        'Margem de comentários do rodapé
        glfDsComentario1 = pardsComentario1
        glfDsComentario2 = pardsComentario2
        glfDsComentario3 = pardsComentario3
        ' The caller's footer options go to glf fields. The configuration table's values go to
        ' separate loc fields, so both sets stay available.
        glfNrSaltoLinhas = parnrSaltoLinhas
        glfIdImprimeRodape = paridImprimeRodape

        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal

        glfUGRPPS = parUGRPPS
        glfGeracaoRelatorio = parGeraRelatorio
        glfCdRelatorio = parCdRelatorio


        glfMilhares = parMilhares
        glfAnexo8MSC = parAnexo8MSC
        glfidRPPS = parIDRPPS

        'Selecionar o fator de multiplicação
        locMilhares = 1
        locMascara = "###,###,###,##0.00"
        If glfMilhares = True Then
            locMilhares = 1000
            locMascara = "###,###,###,##0"
        End If

        ' Reset on each call so a closing result from an earlier December run cannot carry over to
        ' a later, non-December month.
        locidEncerramento = 0
        If Val(glfDtMesFinal) = 12 Then ' Só preciso em Dez/Zero
            ' The Boolean comparison is stored in a Short, so a closed year yields -1 rather than
            ' 1.
            locidEncerramento = (fugExercicioEncerradoUG(9999, "") = True)
        End If

        '-------------------------------------------------------------
        'ConfiguracaoRelatorio
        '-------------------------------------------------------------
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        ' cdRelatorio is a Short, so the text added to the query is only a whole number.
        glbSQL = glbSQL & " WHERE cdRelatorio = " & glfCdRelatorio

        ' The Then branch is empty. If the recordset cannot be created, nothing more happens here:
        ' no report is printed and no error is raised.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpConfiguracaoRelatorio) Then
        Else
            ' With no matching row, the loc configuration fields keep their previous values. On a
            ' fresh instance those are 0 or an empty string; on a reused instance they are the
            ' values from the last run.
            If Not snpConfiguracaoRelatorio.EOF Then
                locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                ' Only a stored value of 1 maps to "S". Any other value, including 0, gives "N".
                locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
            End If
            ' The configuration recordset is closed before printing, so the printing step cannot
            ' read from it.
            snpConfiguracaoRelatorio.Close()
            ' The hourglass pointer is set before the long printing step. GerarRelatorio does not
            ' restore it afterwards.
            VisualBasic6_Support.Screen6.MousePointer = vbHourglass
            ' Runs only when the configuration query succeeded, even if no configuration row was
            ' found.
            ImprimeRelatorioXLS()
        End If

    End Sub


End Class
