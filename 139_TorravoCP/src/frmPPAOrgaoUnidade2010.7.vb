' Exports the institutional-classification register (orgão, unidade and an optional departamento)
' to a spreadsheet report when the button bar's print event fires. The handler loads
' PPAOrgaoUnidade rows into snfOrgaoUnidade and starts the report through
' supXLSInicializaRelatorio. It then writes the title and column-header rows, followed by one
' bordered row per record, while lnLinha tracks the current sheet row. For each record a second
' query fetches the managing unit's description from the PPA database or the movement database,
' depending on glbModuloPPA. glbUsaDepartamento switches the layout between eight and seven
' columns, so every column after Unidade shifts by one between the two branches.
Imports VB = Microsoft.VisualBasic

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT

Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modImpressaoRelatorios
Imports Torravo.CP.modFuncoes


Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

#Region "BOTÕES DA BARRA DE BOTÕES"

    '*************************************************************************************
    'Procedimento.: sbbButtonBar_Imprime
    'Objetivo.....: Tratar o click no botão imprimir
    '*************************************************************************************

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Holds the managing-unit lookup, which supCreateRecordset reopens for each record of the
        ' main loop.
        Dim snfUGPPA As VBLibrary.DAORecordset
        Dim stCabEsquerdo As String
        Dim stCab As String
        Dim lnLinha As Integer

        stCabEsquerdo = ""
        stCab = ""

        ' Rows come out grouped by orgão, unidade and departamento, with each group's changes in
        ' dtAlteracao order, which is the order they are printed in; only rows with
        ' cdChavePrimaria equal to 0 are selected.
        glbSQL = "SELECT * FROM PPAOrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento, dtAlteracao"

        ' On failure the handler ends before anything is shown or the mouse pointer changes.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snfOrgaoUnidade) Then
            Exit Sub
        End If

        ' An empty result closes the recordset, warns the user and clears the form instead of
        ' producing a blank report.
        If snfOrgaoUnidade.EOF Then
            snfOrgaoUnidade.Close()
            supSMsgBox("M9999 - Não existem registros a serem impressos!", 64)
            supLimpaForm(Me)
            Exit Sub
        End If

        ' The hourglass is restored to vbDefault if the report cannot be started and again after
        ' the report is finished.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' These are page-layout tags read by the report library; the right header carries the
        ' current and last page plus the date and time, and the footer text comes from
        ' ObterInformacoesRodape.
        stCabEsquerdo = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        stCabEsquerdo = stCabEsquerdo & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
        stCabEsquerdo = stCabEsquerdo & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' If the report cannot be started, the open recordset, the mouse pointer and the form are
        ' all reset before leaving.
        If Not supXLSInicializaRelatorio(688, stCabEsquerdo, True) Then
            snfOrgaoUnidade.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
            Exit Sub
        End If

        ' Nome do Cliente e UF
        lnLinha = 1
        ' lnLinha starts at 1 and changes only through supXLSPulaLinha, so each block below writes
        ' to the row that call has moved to.
        supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, lnLinha, 1, "C")

        ' The client-name row is merged across all report columns: eight when departments are
        ' used, seven otherwise.
        If glbUsaDepartamento Then
            supXLSAgrupaCelulas(lnLinha, 1, lnLinha, 8)
        Else
            supXLSAgrupaCelulas(lnLinha, 1, lnLinha, 7)
        End If

        ' Nome da Tela
        supXLSPulaLinha(, lnLinha)
        supXLSImprimeCelula("Relação Cadastral da Classificação Institucional", lnLinha, 1, "C")
        supXLSAgrupaCelulas(lnLinha, 1, lnLinha, 8)

        ' Espaço
        supXLSPulaLinha(, lnLinha)
        supXLSImprimeCelula(stCab, lnLinha, 1, "C")
        If glbUsaDepartamento Then
            supXLSAgrupaCelulas(lnLinha, 1, lnLinha, 8)
        Else
            supXLSAgrupaCelulas(lnLinha, 1, lnLinha, 7)
        End If

        ' Título Principal
        supXLSPulaLinha(2, lnLinha)
        ' Column headers; the department header uses the configured glbNomeDepartamento, so
        ' Descrição lands in column 4 with departments and in column 3 without them.
        supXLSImprimeCelula("Orgão", lnLinha, 1, "C", , , , , , "C")
        supXLSImprimeCelula("Unidade", lnLinha, 2, "C", , , , , , "C")
        If glbUsaDepartamento Then
            supXLSImprimeCelula(Trim(glbNomeDepartamento), lnLinha, 3, "C", , , , , , "C")
            supXLSImprimeCelula("Descrição", lnLinha, 4, "C", , , , , , "C")
            supXLSImprimeCelula("Campo Atuação", lnLinha, 5, "C", , , , , , "C")
            supXLSImprimeCelula("Legislação", lnLinha, 6, "C", , , , , , "C")
            supXLSImprimeCelula("Unidade Gestora", lnLinha, 7, "C", , , , , , "C")
            supXLSImprimeCelula("Alteração", lnLinha, 8, "C", , , , , , "C")

            ' Borders and fill cover only the header columns used by this layout.
            supXLSPoeBordas(lnLinha, 1, lnLinha, 8)
            supXLSPintaCelulas(lnLinha, 1, lnLinha, 8)
        Else
            supXLSImprimeCelula("Descrição", lnLinha, 3, "C", , , , , , "C")
            supXLSImprimeCelula("Campo Atuação", lnLinha, 4, "C", , , , , , "C")
            supXLSImprimeCelula("Legislação", lnLinha, 5, "C", , , , , , "C")
            supXLSImprimeCelula("Unidade Gestora", lnLinha, 6, "C", , , , , , "C")
            supXLSImprimeCelula("Alteração", lnLinha, 7, "C", , , , , , "C")

            supXLSPoeBordas(lnLinha, 1, lnLinha, 7)
            supXLSPintaCelulas(lnLinha, 1, lnLinha, 7)
        End If
        supXLSPulaLinha(, lnLinha)

        ' Checking glbRelatorioCancelado first lets a cancelled run stop early while the rows
        ' already written still go through page setup and finalization below.
        While Not snfOrgaoUnidade.EOF
            If glbRelatorioCancelado Then Exit While

            'Orgao'
            supXLSAjustaColuna(1, 5)
            supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!cdOrgao.Value), lnLinha, 1, "C", , , , , , "C", , , True)

            'Unidade'
            supXLSAjustaColuna(2, 7)
            supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!cdUnidade.Value), lnLinha, 2, "C", , , , , , "C", , , True)

            ' With departments the columns are 1 Orgão, 2 Unidade, 3 departamento, 4 Descrição, 5
            ' Campo Atuação, 6 Legislação, 7 Unidade Gestora and 8 Alteração; the Else branch
            ' drops the department column and shifts the rest left by one.
            If glbUsaDepartamento Then
                'Departamento'
                supXLSAjustaColuna(3, VBLibrary.VB6Methods.Len6(Trim(glbNomeDepartamento)))
                ' The department column width follows the length of the trimmed department name,
                ' so a 12-character name gives a width of 12.
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!cdDepartamento.Value), lnLinha, 3, "C", , , , , , "C", , , True)

                'Descrição'
                supXLSAjustaColuna(4, 35)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dsOrgaoUnidade.Value), lnLinha, 4, "E", , , , , , "C", , , True)

                'Campo Atuação'
                supXLSAjustaColuna(5, 20)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dsCampoAtuacao.Value), lnLinha, 5, "E", , , , , , "C", , , True)

                'Legislação'
                supXLSAjustaColuna(6, 19)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dsLegislacao.Value), lnLinha, 6, "E", , , , , , "C", , , True)

                'Unidade Gestora'
                If glbModuloPPA Then
                    ' In PPA mode managing units are versioned, so the query takes the version
                    ' whose dtVigencia equals the date funBuscaVigenciaUG returns for the year of
                    ' this row's dtAlteracao, restricted to idSituacao 0.
                    glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from PPAUnidadeGestora "
                    glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade!cdUnidadeGestora.Value
                    ' The validity date is written as MM/DD/YYYY between # delimiters, the
                    ' date-literal form used in these queries.
                    glbSQL = glbSQL & " AND dtVigencia = #" & VBLibrary.VB6Methods.Format6(funBuscaVigenciaUG(Year(snfOrgaoUnidade!dtAlteracao.Value), CType(snfOrgaoUnidade!cdUnidadeGestora.Value, Short)), "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & " AND idSituacao = 0"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snfUGPPA) Then
                        Exit Sub
                    End If
                Else
                    ' Outside PPA mode the description comes from UnidadeGestora in the movement
                    ' database, matched by code alone with no validity date.
                    glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from UnidadeGestora "
                    glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade!cdUnidadeGestora.Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snfUGPPA) Then
                        Exit Sub
                    End If
                End If
                ' When no managing unit is found, its cell stays empty and the rest of the row is
                ' still written.
                If Not snfUGPPA.EOF Then
                    If snfUGPPA!cdUnidadeGestora.Value = snfOrgaoUnidade!cdUnidadeGestora.Value Then
                        supXLSAjustaColuna(7, 18)
                        supXLSImprimeCelula(VB.Trim(snfUGPPA!dsUnidadeGestora.Value), lnLinha, 7, "E", , , , , , "C", , , True)
                        snfUGPPA.Close()
                    End If
                End If
                'Data Alteração'
                supXLSAjustaColuna(8, 11)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dtAlteracao.Value), lnLinha, 8, "C", , , , , , "C", , , True)

                ' The border spans the whole data row, all eight columns in this layout.
                supXLSPoeBordas(lnLinha, 1, lnLinha, 8, 11)

            Else

                'Descrição'
                supXLSAjustaColuna(3, 35)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dsOrgaoUnidade.Value), lnLinha, 3, "E", , , , , , "C", , , True)

                'Campo Atuação'
                supXLSAjustaColuna(4, 20)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dsCampoAtuacao.Value), lnLinha, 4, "E", , , , , , "C", , , True)

                'Legislação'
                supXLSAjustaColuna(5, 19)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dsLegislacao.Value), lnLinha, 5, "E", , , , , , "C", , , True)

                'Unidade Gestora'
                If glbModuloPPA Then
                    glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from PPAUnidadeGestora "
                    glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade!cdUnidadeGestora.Value
                    ' Unlike the department branch, the validity date here comes from
                    ' funGrupoUnidadeGestoraVigencia using the current PPA's cdPPA, not the year
                    ' of the row's change.
                    glbSQL = glbSQL & " AND dtVigencia = #" & VBLibrary.VB6Methods.Format6(funGrupoUnidadeGestoraVigencia(glbDadosPPA.cdPPA, snfOrgaoUnidade!cdUnidadeGestora.Value), "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & " AND idSituacao = 0"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snfUGPPA) Then
                        Exit Sub
                    End If
                Else
                    glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from UnidadeGestora "
                    glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade!cdUnidadeGestora.Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snfUGPPA) Then
                        Exit Sub
                    End If
                End If
                If Not snfUGPPA.EOF Then
                    If snfUGPPA!cdUnidadeGestora.Value = snfOrgaoUnidade!cdUnidadeGestora.Value Then
                        supXLSAjustaColuna(6, 18)
                        supXLSImprimeCelula(VB.Trim(snfUGPPA!dsUnidadeGestora.Value), lnLinha, 6, "E", , , , , , "C", , , True)
                        snfUGPPA.Close()
                    End If
                End If
                'Data Alteração'
                supXLSAjustaColuna(7, 11)
                supXLSImprimeCelula(VB.Trim(snfOrgaoUnidade!dtAlteracao.Value), lnLinha, 7, "C", , , , , , "C", , , True)

                ' Same border rule as the department layout, but over seven columns.
                supXLSPoeBordas(lnLinha, 1, lnLinha, 7, 11)

            End If

            ' Each record moves the sheet down one row; MoveNext after it is what lets the loop
            ' reach EOF.
            supXLSPulaLinha(, lnLinha)

            snfOrgaoUnidade.MoveNext()
        End While

        ' Margins and orientation from the global settings are applied before the report is
        ' finalized.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
        supXLSFinalizaRelatorio(glbQuebraPagina, , , False, True)

        ' The main recordset is closed and the pointer restored only after the report is finished,
        ' and subLimpaTudo then resets the form.
        snfOrgaoUnidade.Close()
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        subLimpaTudo()
    End Sub

#End Region

End Class
