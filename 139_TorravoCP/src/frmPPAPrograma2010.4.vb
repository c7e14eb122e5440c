' Handles government-program records on the form: picking the next free program code, finding the
' latest earlier revision date, and loading one dated revision into the form's fields, indicator
' grid and sustainable-development goal grid. Every query keys on the code typed in mskcdPrograma,
' so that field must be filled before any loading runs. The queries share the global glbSQL
' string, and several read the shared glbSnapShot, so each SQL text is built right before the call
' that uses it. Leaving the code field normalizes and locks it and enables the date controls, and
' subCarregaDados falls back to funBuscaDataInferior when no record exists for the chosen date.
Imports VBLibrary.VB6Globals.Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls.SUButtonBar
Imports VBLibrary.VB6CollectionHelper
Imports PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class frmPPAPrograma2010

    Inherits SUControls.SUForm

#Region "Variaveis globais do Form"

#End Region

#Region "Properties"

#End Region

#Region "Funçoes locais do Form"

    ''' <summary>
    ''' Returns the next program code among rows with cdChavePrimaria = 0. The result is 1 when the
    ''' table is empty or the query fails, and MAX + 1 otherwise (for example, 41 gives 42). When
    ''' MAX is already 9999, it returns the first unused code from 1 upward instead.
    ''' </summary>
    Private Function funProximaSequenciaPrograma() As Integer

        Dim lngUltimoCodigo As Integer
        Dim snpUltimo As DAORecordset

        ' Default result, kept for the failure path, for an empty table (MAX is null) and for a
        ' gap search that finds nothing.
        lngUltimoCodigo = 1
        glbSQL = "Select MAX(cdPrograma) AS Ultimo FROM PPAPrograma "
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpUltimo) Then

            '####################################################################################
            '15/01/2003
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            '####################################################################################
            Return lngUltimoCodigo

        End If

        If Not IsNull(snpUltimo("Ultimo").Value) Then

            ' 9999 is treated as the ceiling, so codes are not incremented past it and freed lower
            ' codes are reused.
            If snpUltimo("Ultimo").Value = 9999 Then

                Dim i As Integer

                ' 9999 é o ultimo valor...então começa do 1 e verifica qual o primeiro buraco que há
                For i = 1 To snpUltimo("Ultimo").Value

                    glbSQL = "SELECT CdPrograma FROM PPAPrograma "
                    glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
                    glbSQL = glbSQL & " AND CdPrograma = " & i

                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then

                        ' On a probe failure the search stops and the result stays 1.
                        Exit For

                    End If

                    ' The probe result is read from the shared glbSnapShot, and EOF means no row
                    ' uses code i, so i is the first hole.
                    If glbSnapShot.EOF Then

                        lngUltimoCodigo = i
                        Exit For

                    End If

                Next

            Else

                lngUltimoCodigo = snpUltimo("Ultimo").Value + 1

            End If

        End If

        snpUltimo.Close()

        funProximaSequenciaPrograma = lngUltimoCodigo

    End Function

    ''' <summary>
    ''' Finds the most recent dtAlteracao strictly earlier than parData for the program in
    ''' mskcdPrograma. Callers compare the result against #12/30/1899# to learn whether one exists.
    ''' </summary>
    Private Function funBuscaDataInferior(ByVal parData As Date) As Date

        Dim snpData As DAORecordset

        glbSQL = "Select MAX(dtAlteracao) As Data FROM PPAPrograma "
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 and cdPrograma = " & CStr(Val(mskcdPrograma.Text))
        ' The strict < excludes parData itself, so the date just looked up is never offered back.
        glbSQL = glbSQL & " AND dtAlteracao < " & supRetornaDataSQL(parData)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpData) Then

            '####################################################################################
            '15/01/2003
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            '####################################################################################
            Exit Function

        End If

        If Not IsNull(snpData("Data").Value) Then

            funBuscaDataInferior = snpData("Data").Value

        Else

            ' Sentinel meaning no earlier revision, checked by subCarregaDados.
            funBuscaDataInferior = #12/30/1899#

        End If

        snpData.Close()
    End Function

    ''' <summary>
    ''' Fills the form with the program revision dated pardtAlteracao. If that revision is missing,
    ''' it offers to load the latest earlier one by calling itself with that date. After a found
    ''' program it loads, in order, the manager name, the indicator array and grid, and the
    ''' goal/target rows. snpPrograma stays open until the end because its id column is read last.
    ''' </summary>
    Private Sub subCarregaDados(ByVal pardtAlteracao As Date)

        'Carrega Indicadores

        Dim ult As New PPAProgramaObjetivoMetaServico(False)

        Dim objetivosMetas As List(Of PPAPRogramaObjetivoMetaViewModel) = New List(Of PPAPRogramaObjetivoMetaViewModel)

        Dim snpPrograma As DAORecordset
        Dim snpMacro As DAORecordset

        Dim snpIndicadores As DAORecordset

        Dim dtAux As Date

        ' Reset first so a date with no record leaves the flag False for the rest of the form.
        glfExisteRegistroProgramaGoverno = False

        snpPrograma = funMontaSQLProgramaGoverno(pardtAlteracao)


        If Not snpPrograma.EOF() Then

            glfExisteRegistroProgramaGoverno = True

            'Dados do Programa
            txtdsPrograma.Text = Trim$(snpPrograma("dsPrograma").Value)

            ' The stored type code is used directly as the combo position, so list order must
            ' match the codes; a null gives -1, meaning no selection.
            cboCdTipoPrograma.ListIndex = If(IsNull(snpPrograma("cdTipoPrograma").Value), -1, snpPrograma("cdTipoPrograma").Value)

            mskcdMacroObjetivo.Text = snpPrograma("cdMacroObjetivo").Value

            glbSQL = "SELECT * FROM PPAMacroObjetivo WHERE cdMacroObjetivo = " & CStr(Val(mskcdMacroObjetivo.Text))

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, snpMacro) Then
                Exit Sub
            End If

            If Not snpMacro.EOF() Then

                mskcdMacroObjetivo.Description = snpMacro("daMacroObjetivo").Value

            End If

            Call snpMacro.Close()

            txtdsObjetivo.Text = Trim$(snpPrograma("dsObjetivo").Value)

            ' A natureza of 1, or an empty value, selects the first option; any other value
            ' selects the second.
            If snpPrograma("inNatureza").Value = 1 Or CStr("" & snpPrograma("inNatureza").Value) = "" Then
                optNatureza(0).Value = True
            Else
                optNatureza(1).Value = True
            End If

            mskdtInicial.Text = VB6Methods.Format6(snpPrograma("dtInicial").Value, "dd/mm/yyyy", 0, 0)

            mskdtFinal.Text = VB6Methods.Format6(snpPrograma("dtFinal").Value, "dd/mm/yyyy", 0, 0)

            mskCdOrgao.Text = snpPrograma("cdOrgao").Value

            ' "0" means no organ is set, so the description lookup is skipped. The key passed is
            ' the four key columns joined by '@', for example "0@12@0@0".
            If mskCdOrgao.Text <> "0" Then

                mskCdOrgao.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@cdOrgao@cdUnidade@cdDepartamento", "0@" & mskCdOrgao.Text & "@0@0", "dsOrgaoUnidade")

            End If

            mskCdUnidade.Text = snpPrograma("cdUnidade").Value

            If mskCdUnidade.Text <> "0" Then

                ' The unit description is keyed by organ and unit together, so mskCdOrgao must
                ' already be set at this point.
                mskCdUnidade.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@cdOrgao@cdUnidade@cdDepartamento", "0@" & mskCdOrgao.Text & "@" & mskCdUnidade.Text & "@0", "dsOrgaoUnidade")

            End If

            mskCdDepartamento.Text = snpPrograma("cdDepartamento").Value

            If mskCdDepartamento.Text <> "0" Then

                mskCdDepartamento.Description = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & glfSufixoView, "cdChavePrimaria@cdOrgao@cdUnidade@cdDepartamento", "0@" & mskCdOrgao.Text & "@" & mskCdUnidade.Text & "@" & mskCdDepartamento.Text, "dsOrgaoUnidade")

            End If

            txtdsObjetivoSetorial.Text = Trim$(snpPrograma("dsObjetivoSetorial").Value)

            txtdsProblema.Text = Trim$(snpPrograma("dsProblema").Value)

            txtDsJustificativa.Text = Trim$(snpPrograma("DsJustificativa").Value)

            txtdsPublicoAlvo.Text = Trim$(snpPrograma("dsPublicoAlvo").Value)

            SetarSituacaoPrograma(snpPrograma("SITUACAO").Value)


            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        Else

            ' No record for this date, so look for the latest earlier revision and let the user
            ' choose to copy it.
            dtAux = funBuscaDataInferior(pardtAlteracao)

            If dtAux > #12/30/1899# Then

                If supFMsgBox("Deseja carregar os dados existentes referentes a última alteração, efetuada em " & CStr(dtAux) & "?", vbYesNo + vbQuestion, 0) = vbYes Then

                    ' Recursive load with the earlier date. That call cannot recurse forever,
                    ' because funBuscaDataInferior only returns dates strictly below its argument.
                    Call subCarregaDados(dtAux)

                End If

            End If

            ' Runs whether or not the earlier data was loaded, and the method returns before the
            ' manager, indicator and goal queries.
            rbEmAndamento.Checked = True

            Exit Sub

        End If

        glbSQL = "SELECT nmGerente FROM PPAGerente"
        glbSQL = glbSQL & " INNER JOIN PPAGerentePrograma ON PPAGerente.cdGerente = PPAGerentePrograma.cdGerente"
        glbSQL = glbSQL & " AND PPAGerente.cdChavePrimaria = PPAGerentePrograma.cdChavePrimaria"
        glbSQL = glbSQL & " AND PPAGerentePrograma.cdPrograma = " & CStr(Val(mskcdPrograma.Text))
        ' The organ, unit and department filters are appended to the JOIN's ON clause, so the
        ' WHERE clause has to be added after them.
        If mskCdOrgao.Text <> "" Then
            glbSQL = glbSQL & " AND PPAGerentePrograma.cdOrgao = " & CStr(Val(mskCdOrgao.Text))
        End If
        If mskCdUnidade.Text <> "" Then
            glbSQL = glbSQL & " AND PPAGerentePrograma.cdUnidade = " & CStr(Val(mskCdUnidade.Text))
        End If
        If mskCdDepartamento.Text <> "" Then
            glbSQL = glbSQL & " AND PPAGerentePrograma.cdDepartamento = " & CStr(Val(mskCdDepartamento.Text))
        End If
        glbSQL = glbSQL & " WHERE PPAGerente.cdChavePrimaria = 0"

        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

        If Not SULibrary.modSUSQL.glbSnapShot.EOF() Then
            lblGerenteProg.Caption = "Gerente:  " & SULibrary.modSUSQL.glbSnapShot.Item("nmGerente").Value
        End If

        SULibrary.modSUSQL.glbSnapShot.Close()

        ' Index 0 is left unused and rows are appended from 1, so the upper bound equals the
        ' number of indicators. For example, three rows give UBound 3 and three grid rows.
        ReDim locIndicadores(0)
        glbSQL = "Select * FROM PPAIndicadores "
        glbSQL = glbSQL & " LEFT JOIN PPAUnidadesMedida on PPAUnidadesMedida.cdCodigo = PPAIndicadores.cdUnidade"
        glbSQL = glbSQL & " LEFT JOIN PPAIndicadoresProg B on B.cdCodigo = PPAIndicadores.cdIndicador"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & " AND cdPrograma = " & CStr(Val(mskcdPrograma.Text))
        glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(pardtAlteracao)
        glbSQL = glbSQL & " ORDER BY nrSequencial"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpIndicadores) Then

            '####################################################################################
            '15/01/2003
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            '####################################################################################
            Exit Sub

        End If

        Do While Not snpIndicadores.EOF

            ' The array grows by one slot per record, and each following line writes to the new
            ' last slot.
            ReDim Preserve locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1) + 1)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).cdIndicador = If(IsNull(snpIndicadores("cdIndicador").Value), 0, snpIndicadores("cdIndicador").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsIndicador = If(IsNull(snpIndicadores("dsIndicador").Value), "", snpIndicadores("dsIndicador").Value)

            ' Null unit codes become "0", which the test below treats as no unit.
            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).cdUnidade = If(IsNull(snpIndicadores("cdUnidade").Value), "0", snpIndicadores("cdUnidade").Value)

            If Val(locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).cdUnidade) > 0 Then

                ' Shows the unit symbol when there is one and otherwise falls back to the unit
                ' name, but only for a positive unit code.
                locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsUnidade = If(IsNull(snpIndicadores("dsSimbolo").Value), snpIndicadores("dsUnidade").Value, snpIndicadores("dsSimbolo").Value)

            Else

                locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsUnidade = ""

            End If

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsIndiceAtual = snpIndicadores("nrIndiceAtual").Value

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsIndicePrevisto = snpIndicadores("nrIndicePrevisto").Value

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).nrIndiceAno1 = If(IsNull(snpIndicadores("nrIndiceAno1").Value), 0, snpIndicadores("nrIndiceAno1").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).nrIndiceAno2 = If(IsNull(snpIndicadores("nrIndiceAno2").Value), 0, snpIndicadores("nrIndiceAno2").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).nrIndiceAno3 = If(IsNull(snpIndicadores("nrIndiceAno3").Value), 0, snpIndicadores("nrIndiceAno3").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).nrIndiceAno4 = If(IsNull(snpIndicadores("nrIndiceAno4").Value), 0, snpIndicadores("nrIndiceAno4").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).nmFonte = If(IsNull(snpIndicadores("nmFonte").Value), "", snpIndicadores("nmFonte").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsPeriodicidade = If(IsNull(snpIndicadores("dsPeriodicidade").Value), "", snpIndicadores("dsPeriodicidade").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dtApuracao = If(IsNull(snpIndicadores("dtApuracao").Value), "", snpIndicadores("dtApuracao").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).idApuracao = snpIndicadores("idApuracao").Value

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsAbrangencia = If(IsNull(snpIndicadores("dsAbrangencia").Value), "", snpIndicadores("dsAbrangencia").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).dsFormulaCalculo = If(IsNull(snpIndicadores("dsFormulaCalculo").Value), "", snpIndicadores("dsFormulaCalculo").Value)

            locIndicadores(VB6ArrayMethods.UBound6(locIndicadores, 1)).idTipoIndicadorBasico = If(IsNull(snpIndicadores("idTipoIndicador").Value), 0, snpIndicadores("idTipoIndicador").Value)

            snpIndicadores.MoveNext()

        Loop

        Call snpIndicadores.Close()

        ' The grid row count comes from the upper bound, which matches the record count because
        ' slot 0 is unused.
        trgIndicadores.Rows = VB6ArrayMethods.UBound6(locIndicadores, 1)
        trgIndicadores.Refresh(0)

        ' The goal/target pairs are fetched by the program's id column from the still-open
        ' snpPrograma, not by the typed code.
        objetivosMetas = ult.ObterMetaPorPrograma(snpPrograma("id").Value, glbDataBasePAODBC)

        For Each ObjetivosMeta In objetivosMetas

            ' Each pair is inserted as a new row of the ODS grid's dataset, and Atualiza is called
            ' once after all inserts to refresh the display.
            glfGridDataODS.Dados.Insert()
            glfGridDataODS.Dados.FieldByName("cdObjetivoDesenvolvimentoSustentavel").AsInteger = ObjetivosMeta.Objetivo.Codigo
            glfGridDataODS.Dados.FieldByName("cdMetaDesenvolvimentoSustentavel").AsInteger = ObjetivosMeta.Meta.Codigo
            glfGridDataODS.Dados.FieldByName("dsMetaDesenvolvimentoSustentavel").AsString = ObjetivosMeta.Meta.Descricao

        Next

        glfGridDataODS.Atualiza()

        Call snpPrograma.Close()
    End Sub

#End Region

#Region "Eventos dos Objetos"

    ''' <summary>
    ''' Runs when focus leaves the code field. Once a valid numeric code is entered, it locks that
    ''' field so later loads keep using the same program, and it enables the date controls.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave

        If supValidaCampo(mskcdPrograma) Then

            If supNumericoPreenchido(mskcdPrograma, True) Then

                ' Val drops leading zeros and stray text, so "007" becomes "7", which is the form
                ' later concatenated into the queries.
                mskcdPrograma.Text = CStr(Val(mskcdPrograma.Text))


                mskcdPrograma.Enabled = False
                cmdBuscaDatas.Enabled = True
                mskdtAlteracao.Enabled = True

                subSugereMaiorData()


            End If

        End If

    End Sub

    Private Sub mskdsFonte_Enter() Handles mskdsFonte.Enter

        ' Switches to the tab at index 2 so the field that is receiving focus is visible;
        ' mskdsFormula_Enter does the same.
        tabPrograma.Tab = 2

    End Sub

    Private Sub mskdsFonte_Leave() Handles mskdsFonte.Leave

        supValidaCampo(mskdsFonte)

    End Sub

    Private Sub mskdsFormula_Enter() Handles mskdsFormula.Enter

        tabPrograma.Tab = 2

    End Sub

    Private Sub mskdsFormula_Leave() Handles mskdsFormula.Leave

        supValidaCampo(mskdsFormula)

    End Sub

    ''' <summary>
    ''' Opens the shared calendar form next to the date field and copies back the date it leaves in
    ''' glbDtCalendario.
    ''' </summary>
    Private Sub mskdtAlteracao_ButtonClick() Handles mskdtAlteracao.ButtonClick

        'Montando Data para o Calendario
        glbDtCalendario = Now

        'DefininDo Posicao de Calendario
        glbTopCalendario = CInt(mskdtAlteracao.Top + Top + 1350)
        glbLeftCalendario = CInt(mskdtAlteracao.Left + mskdtAlteracao.Width + Left + 100)


        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655

        ' Shown modally, so execution only continues after the calendar closes and glbDtCalendario
        ' holds the chosen value.
        CPGeral.frmCalendario.Show(1, Nothing)

        ' The field is written only when the returned value is a valid date.
        If VB6Methods.IsDate6(glbDtCalendario) Then

            mskdtAlteracao.Text = glbDtCalendario

        End If


    End Sub

#End Region


End Class
