' Produces the RREO Annex 12 (health) data as an ADODB recordset. funGeraContainerIA logs the
' request and reads the layout settings of report 531 from ConfiguracaoRelatorio. It then passes
' them to the Stimulsoft print routine from 2020 on, or to the older routine before that. The
' recordset is converted from the container returned by
' modAnexo12Receitas.funRetornaContainerAnexo12, which is read only after the print routine has
' run.
Imports System.Runtime.InteropServices
Imports ADODB
Imports VBLibrary
Imports SULibrary
Imports SULibrary.Utils

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports Torravo.CP.Dominio

''' <summary>
''' Classe para gerar o relatório RREO Anexo 12 (Saúde).
''' </summary>
''' <remarks>Migração do sistema SCP para o SCLV Financeiro (CLVS)
''' </remarks>
<ProgId("CPRel.cls_RREO_Anexo12_Saude")>
<VB6ObjectAttribute("CPRel.cls_RREO_Anexo12_Saude")>
Public Class cls_RREO_Anexo12_Saude

    ''' <summary>
    ''' Helper whose InitDatabaseGlobal is called by InitDatabase.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    Public Function InitDatabase(parINI As String) As Object
        objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function

    Public Function funGeraContainerIA(parcdUnidadeGestora As String,
                       pardtMesInicial As Short, pardtMesFinal As Short) As ADODB.Recordset

        'Recupera as informações de layout dos lançamentos salvos no sistema
        'para gerar o novo Relatório no Padrão Stimulsoft

        Dim dtMesCompleto As Decimal
        Dim rdConfig As DAORecordset
        Dim nrLinhas As Short
        Dim strComentario1 As String = ""
        Dim strComentario2 As String = ""
        Dim strComentario3 As String = ""
        Dim nrMargemSuperior As Short
        Dim NrEspacosMargemEsquerda As Short
        Dim flAssinatura As String = ""

        Dim exercicioEncerrado As Short


        Dim objGrupoUnidadeGestora As New objGrupoUnidadeGestora
        Dim objContainer As New SULibrary.clsContainer
        Dim strPeriodoExtenso As String = ""
        Dim objConversor As New clsContainerToADORecordSet

        ' The result stays Nothing if the configuration query fails or an exception is caught.
        funGeraContainerIA = Nothing

        Try

            ' Sets locValor and locMascaraXLS before the print routine runs.
            locValor = 1
            locMascaraXLS = 3

            If pardtMesInicial = pardtMesFinal Then
                strPeriodoExtenso = "      " & funMesExtenso(pardtMesFinal) & " " & Year(glbDtMovimento)
            Else
                strPeriodoExtenso = funMesExtenso(pardtMesInicial) & " a " & funMesExtenso(pardtMesFinal) & " " & Year(glbDtMovimento)
            End If

            ' Checked only for a period ending in December. Val then CStr drops leading zeros, so
            ' "007" is passed as "7".
            If pardtMesFinal = 12 Then exercicioEncerrado = fugExercicioEncerradoUG(CStr(Val(parcdUnidadeGestora)), "")

            With objGrupoUnidadeGestora

                strPeriodoExtenso = funPeriodoExtenso(pardtMesInicial, pardtMesFinal, "de")
                glbFuncao = ""
                glbServico = "Relatório: " & strPeriodoExtenso
                funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G")

                'Recupera as informações de configuração dos relatórios (nome do responsável, data de geração, etc...)

                nrLinhas = 0
                ' Defaults used when report 531 has no configuration row: no comments, signature
                ' on, no skipped lines and zero margins.
                strComentario1 = ""
                strComentario2 = ""
                strComentario3 = ""
                flAssinatura = "S"
                nrMargemSuperior = 0
                NrEspacosMargemEsquerda = 0

                ' The same report code, 531, is passed to both print routines.
                glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
                glbSQL = glbSQL & "WHERE cdRelatorio = " & 531


                ' A failed query exits at once and returns Nothing.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                          dbOpenSnapshot, glbPlataforma, rdConfig) Then Exit Function

                If Not rdConfig.EOF Then
                    nrLinhas = rdConfig("nrLinhasSalto").Value
                    strComentario1 = rdConfig("dsComentario1").Value
                    strComentario2 = rdConfig("dsComentario2").Value
                    strComentario3 = rdConfig("dsComentario3").Value
                    ' idRodape 1 turns the signature footer on ("S"); any other value gives "N".
                    flAssinatura = If(rdConfig("idRodape").Value = 1, "S", "N")
                    nrMargemSuperior = rdConfig("nrLinhasMargemSuperior").Value
                    NrEspacosMargemEsquerda = rdConfig("nrEspacosMargemEsquerda").Value
                End If

                rdConfig.Close()

                ' Exercises from 2020 use the Stimulsoft routine and earlier ones the older
                ' routine. Both receive the same arguments.
                If glbExercicio >= 2020 Then
                    ' Alteração para gerar o relatório no padrão Stimulsoft
                    subImprimeRelatorio12_Stimulsoft(objGrupoUnidadeGestora,
                               pardtMesInicial, pardtMesFinal,
                               dtMesCompleto, nrLinhas, strComentario1, strComentario2, strComentario3,
                               nrMargemSuperior, NrEspacosMargemEsquerda, flAssinatura, 531, False, parcdUnidadeGestora,
                               enuAnexosTipoGeracao.agRGF_IA)
                Else
                    subImprimeRelatorio12(objGrupoUnidadeGestora,
                               pardtMesInicial, pardtMesFinal,
                               dtMesCompleto, nrLinhas, strComentario1, strComentario2, strComentario3,
                               nrMargemSuperior, NrEspacosMargemEsquerda, flAssinatura, 531, False, parcdUnidadeGestora,
                               enuAnexosTipoGeracao.agRGF_IA)
                End If


            End With

            ' The container is fetched after printing, so it reflects what the chosen routine
            ' produced.
            objContainer = modAnexo12Receitas.funRetornaContainerAnexo12()
            funGeraContainerIA = objConversor.Convert(objContainer, False)

        Catch objErro As Exception
            ' Any exception is shown in a message box with style 16, and the function returns
            ' Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

End Class
