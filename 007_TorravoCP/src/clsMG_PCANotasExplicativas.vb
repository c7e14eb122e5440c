' Builds one PDF of explanatory notes covering five financial statements for the exercise year
' held in glbExercicio. Gerar runs one NotaExplicativa query per statement code and gathers the
' rows into a single container, adding a placeholder row for any statement with no note. It then
' opens the report template, publishes signers, sets variables, attaches the container and writes
' the file. InitDatabase passes a configuration path to the globals object created in the
' constructor, and Gerar reads its connection and year from globals such as glbDataBasePAODBC and
' glbExercicio.
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary

<ProgId("CPRel.clsMG_PCANotasExplicativas")> _
<VB6Annotation(GlobalClass:=True)> _
<VB6ObjectAttribute("CPRel.clsMG_PCANotasExplicativas")> _
Public Class clsMG_PCANotasExplicativas
    Private objIAGlobals As clsIAGlobals
    ''' <summary>
    ''' Identifies this report both when the template is created and when signers are published; it
    ''' matches the number in the "cpre765.mrt" template name.
    ''' </summary>
    Private Const CodigoRelatorio As Short = 765

    ''' <summary>
    ''' Values matched against NotaExplicativa.cdRelatorio, one per statement; Gerar handles them in
    ''' this order: BO, BF, BP, DVP, DFC.
    ''' </summary>
    Friend Enum eCodigoRelatorio
        BalancoOrcamentario = 103
        BalancoFinanceiro = 175
        BalancoPatrimonial = 179
        VariacaoPatrimonial = 600
        FluxoCaixa = 920
    End Enum
    Sub New()
        objIAGlobals = New clsIAGlobals
    End Sub

    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI)
    End Function


    ''' <summary>
    ''' parCdUnidadeGestora 9999 means no group filter; parCaminho is the output folder;
    ''' parDiretorioExecutavel is only passed on to fugCreateDevReport.
    ''' </summary>
    Public Sub Gerar(parCdUnidadeGestora As Short, ByVal parCaminho As String, Optional ByVal parDiretorioExecutavel As String = Nothing)
        Dim vstrSQL As String = ""
        Dim objRelatorio As SULibrary.clsRelatorioDesenvolvimento
        Dim objContainer As New SULibrary.clsContainer
        Dim objContainerBO As New SULibrary.clsContainer
        Dim vstrDtAnoMesEncerramento As String = ""

        ' Only these three fields are declared, so the report dataset carries the statement code,
        ' a file label and the note text for each row.
        objContainer.AddField("cdRelatorio", enuContainerDataType.dtInteger)
        objContainer.AddField("dsRelatorio", enuContainerDataType.dtString)
        objContainer.AddField("dsNotaExplicativa", enuContainerDataType.dtString)

        vstrSQL &= " SELECT cdRelatorio "
        vstrSQL &= "      ,dsNotaExplicativa "
        vstrSQL &= "      ,cdGrupoUnidadeGestora "
        ' Builds the label from a prefix and the year, e.g. 'BO_2023' when glbExercicio is 2023.
        vstrSQL &= "      ,'BO_" & glbExercicio & "' AS dsRelatorio"
        vstrSQL &= " FROM NotaExplicativa WHERE cdRelatorio = " & eCodigoRelatorio.BalancoOrcamentario

        ' Any other code narrows the notes to one group, e.g. 12 appends "AND
        ' cdGrupoUnidadeGestora = 12"; 9999 keeps every group.
        If parCdUnidadeGestora <> 9999 Then
            vstrSQL &= "                     AND cdGrupoUnidadeGestora = " & parCdUnidadeGestora
        End If

        vstrSQL &= "                        AND dtAnoExercicio = " & glbExercicio
        Dim objRecordSetBO As DAORecordset
        ' Only this first block goes through supConsultaSQL and LoadFromRecordset; the later
        ' blocks reload the same objContainerBO with LoadFromSQL.
        Call supConsultaSQL(vstrSQL, 0, glbDataBasePAODBC, objRecordSetBO)

        objContainerBO.LoadFromRecordset(objRecordSetBO)
        ' With no note found, a placeholder row is added so every statement still gets a line in
        ' the report; its label carries ".PDF".
        If objContainerBO.Count = 0 Then
            objContainer.Insert()
            objContainer.FieldByName("cdRelatorio").AsInteger = eCodigoRelatorio.BalancoOrcamentario
            objContainer.FieldByName("dsRelatorio").AsString = "BO_" & glbExercicio & ".PDF"
            objContainer.FieldByName("dsNotaExplicativa").AsString = "Inexistência de Nota Explicativa"
        Else
            ' Rows for this statement are appended after those already in objContainer, so report
            ' rows follow the query order.
            objContainer.LoadFromContainer(objContainerBO)
        End If


        vstrSQL = ""


        vstrSQL &= " SELECT cdRelatorio "
        vstrSQL &= "      ,dsNotaExplicativa "
        vstrSQL &= "      ,cdGrupoUnidadeGestora "
        vstrSQL &= "      ,'BF_" & glbExercicio & "' AS dsRelatorio"
        vstrSQL &= " FROM NotaExplicativa WHERE cdRelatorio = " & eCodigoRelatorio.BalancoFinanceiro

        If parCdUnidadeGestora <> 9999 Then
            vstrSQL &= "                     AND cdGrupoUnidadeGestora = " & parCdUnidadeGestora
        End If

        vstrSQL &= "                        AND dtAnoExercicio = " & glbExercicio
        ' The same container is reloaded for the financial balance notes, and Count is checked
        ' against this reload.
        objContainerBO.LoadFromSQL(vstrSQL, glbDataBasePAODBC)

        If objContainerBO.Count = 0 Then
            objContainer.Insert()
            objContainer.FieldByName("cdRelatorio").AsInteger = eCodigoRelatorio.BalancoFinanceiro
            objContainer.FieldByName("dsRelatorio").AsString = "BF_" & glbExercicio & ".PDF"
            objContainer.FieldByName("dsNotaExplicativa").AsString = "Inexistência de Nota Explicativa"
        Else
            objContainer.LoadFromContainer(objContainerBO)
        End If

        vstrSQL = ""


        vstrSQL &= " SELECT cdRelatorio "
        vstrSQL &= "      ,dsNotaExplicativa "
        vstrSQL &= "      ,cdGrupoUnidadeGestora "
        vstrSQL &= "      ,'BP_" & glbExercicio & "' AS dsRelatorio"
        vstrSQL &= " FROM NotaExplicativa WHERE cdRelatorio = " & eCodigoRelatorio.BalancoPatrimonial

        If parCdUnidadeGestora <> 9999 Then
            vstrSQL &= "                     AND cdGrupoUnidadeGestora = " & parCdUnidadeGestora
        End If

        vstrSQL &= "                        AND dtAnoExercicio = " & glbExercicio
        ' Same pattern for the balance sheet notes, code 179.
        objContainerBO.LoadFromSQL(vstrSQL, glbDataBasePAODBC)

        If objContainerBO.Count = 0 Then
            objContainer.Insert()
            objContainer.FieldByName("cdRelatorio").AsInteger = eCodigoRelatorio.BalancoPatrimonial
            objContainer.FieldByName("dsRelatorio").AsString = "BP_" & glbExercicio & ".PDF"
            objContainer.FieldByName("dsNotaExplicativa").AsString = "Inexistência de Nota Explicativa"
        Else
            objContainer.LoadFromContainer(objContainerBO)
        End If

        vstrSQL = ""


        vstrSQL &= " SELECT cdRelatorio "
        vstrSQL &= "      ,dsNotaExplicativa "
        vstrSQL &= "      ,cdGrupoUnidadeGestora "
        vstrSQL &= "      ,'DVP_" & glbExercicio & "' AS dsRelatorio"
        vstrSQL &= " FROM NotaExplicativa WHERE cdRelatorio = " & eCodigoRelatorio.VariacaoPatrimonial

        If parCdUnidadeGestora <> 9999 Then
            vstrSQL &= "                     AND cdGrupoUnidadeGestora = " & parCdUnidadeGestora
        End If

        vstrSQL &= "                        AND dtAnoExercicio = " & glbExercicio
        ' Same pattern for the equity variation notes, code 600.
        objContainerBO.LoadFromSQL(vstrSQL, glbDataBasePAODBC)


        If objContainerBO.Count = 0 Then
            objContainer.Insert()
            objContainer.FieldByName("cdRelatorio").AsInteger = eCodigoRelatorio.VariacaoPatrimonial
            objContainer.FieldByName("dsRelatorio").AsString = "DVP_" & glbExercicio & ".PDF"
            objContainer.FieldByName("dsNotaExplicativa").AsString = "Inexistência de Nota Explicativa"
        Else
            objContainer.LoadFromContainer(objContainerBO)
        End If

        vstrSQL = ""

        vstrSQL &= " SELECT cdRelatorio "
        vstrSQL &= "      ,dsNotaExplicativa "
        vstrSQL &= "      ,cdGrupoUnidadeGestora "
        vstrSQL &= "      ,'DFC_" & glbExercicio & "' AS dsRelatorio"
        vstrSQL &= " FROM NotaExplicativa WHERE cdRelatorio = " & eCodigoRelatorio.FluxoCaixa

        If parCdUnidadeGestora <> 9999 Then
            vstrSQL &= "                     AND cdGrupoUnidadeGestora = " & parCdUnidadeGestora
        End If

        vstrSQL &= "                        AND dtAnoExercicio = " & glbExercicio
        ' Same pattern for the cash flow notes, code 920; this is the last container load before
        ' the report is built.
        objContainerBO.LoadFromSQL(vstrSQL, glbDataBasePAODBC)

        If objContainerBO.Count = 0 Then
            objContainer.Insert()
            objContainer.FieldByName("cdRelatorio").AsInteger = eCodigoRelatorio.FluxoCaixa
            objContainer.FieldByName("dsRelatorio").AsString = "DFC_" & glbExercicio & ".PDF"
            objContainer.FieldByName("dsNotaExplicativa").AsString = "Inexistência de Nota Explicativa"
        Else
            objContainer.LoadFromContainer(objContainerBO)
        End If

        ' Obtains the closing year-month string for the given group and year; it becomes both the
        ' signer lookup key and the report parameters.
        vstrDtAnoMesEncerramento = fugPublicaTB(vstrDtAnoMesEncerramento, CShort(glbExercicio), 4, 6, 17, "", "", parCdUnidadeGestora)
        ' #12/30/1899# is the OLE Automation base date, passed for both date arguments.
        objRelatorio = fugCreateDevReport(CodigoRelatorio, "cpre765.mrt", -1, #12/30/1899#, #12/30/1899#, parDiretorioExecutavel)

        ' If signer publishing fails, the method returns without writing any PDF.
        If Not FugPublicarAssinantesRelatorio(objRelatorio, CodigoRelatorio, -1, vstrDtAnoMesEncerramento) Then
            Exit Sub
        End If

        objRelatorio.Parametros = vstrDtAnoMesEncerramento
        objRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
        objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
        ' "RelData" is the name under which the template reads the gathered notes.
        objRelatorio.AdicionaContainer("RelData", objContainer)

        ' E.g. parCaminho "C:\out" and year 2023 write "C:\out\NE_2023.PDF".
        objRelatorio.GeraRelatorio(parCaminho & "\NE_" & glbExercicio & ".PDF", "PDF")

        objRelatorio = Nothing

        objContainer = Nothing

        objContainerBO = Nothing

    End Sub

End Class
