' Exports the organ/unit records of the current PPA version as a formatted spreadsheet report when
' the button bar raises its print event. A single handler runs a read-only query into the form's
' snfOrgaoUnidade recordset and writes a centred title block and a grey header row. It then writes
' one bordered row per record, reading each record's managing unit description through a second
' query. The global glbUsaDepartamento sets the table to 8 columns with a department column or to
' 7 without one, and every merge, border and column index follows that choice. The integer i is
' the current sheet row: every cell goes to row i, and i is passed to supXLSPulaLinha between
' rows.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

#Region "Controles"
#End Region

    ''' <summary>
    ''' Runs only when the version mask is filled; an empty mask leaves the handler with no query
    ''' and no message to the user.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim snfRecSet As VBLibrary.DAORecordset
        Dim i As Integer
        Dim Cabecalho As String = "", TituloRelatorio As String = ""

        If supCampoPreenchido(mskNrVersao) Then
            ' Builds the filter by joining values straight into the SQL text: the PPA key, the
            ' version parsed by Val (so "3" gives 3 and text that is not a number gives 0), and
            ' the PPA start date as it stands. Rows whose idOperacao is 'E' are left out.
            glbSQL = "SELECT * FROM PPAOrgaoUnidade"
            glbSQL = glbSQL + " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL = glbSQL + " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL + " AND dtExercicio = " & glbDadosPPA.DataInicial
            glbSQL = glbSQL + " AND idOperacao <> " & "'" & "E" & "'"
            glbSQL = glbSQL + " ORDER BY cdChavePrimaria"

            ' Opens the result read-only into snfOrgaoUnidade, which the loop below walks; if the
            ' recordset can't be created, the handler ends silently.
            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snfOrgaoUnidade) Then

                ' An empty result is closed, reported to the user and the form cleared before the
                ' hourglass is set, so this exit has no pointer to restore.
                If snfOrgaoUnidade.EOF Then
                    snfOrgaoUnidade.Close()
                    Call supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation)
                    supLimpaForm(Me)
                    Exit Sub
                End If

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' These page-setup tags are passed unchanged to supXLSInicializaRelatorio along
                ' with the right-hand header built next.
                Cabecalho = "<ME:01,00>" & _
                            "<MD:01,00>" & _
                            "<MS:01,00>" & _
                            "<MI:01,00>" & _
                            "<CS:00,00>" & _
                            "<CI:00,00>" & _
                            "<ORIENT:2>" & _
                            "<logo>" & _
                            "<REPETE:05>"
                ' Puts the page tokens on the first header line and the date and time tokens on a
                ' second line (split by vbCr, joined by a space); the final ">" closes the
                ' CABECALHODIREITO tag.
                Cabecalho = Cabecalho & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & _
                            "<@Data@>" & Chr(32) & "<@Hora@>" & _
                            ">"

                ' All sheet output depends on this call succeeding; if it fails, the code still
                ' falls through to close the recordset, restore the pointer and clear the form.
                If supXLSInicializaRelatorio(688, Cabecalho, True) Then

                    ' Row 1 holds the client name and the UF, merged across the full table width.
                    i = 1
                    supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, i, 1, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "", XL_FORMATO.xlfGeral, "", False, 0)

                    ' The merge spans 8 columns when the department column is shown and 7
                    ' otherwise, so the title lines up with the table below.
                    If glbUsaDepartamento Then
                        supXLSAgrupaCelulas(i, 1, i, 8, 0, False)
                    Else
                        supXLSAgrupaCelulas(i, 1, i, 7, 0, False)
                    End If

                    supXLSPulaLinha(1, i)

                    supXLSImprimeCelula("Relação Cadastral da Classificação Institucional", i, 1, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "", XL_FORMATO.xlfGeral, "", False, 0)

                    If glbUsaDepartamento Then
                        supXLSAgrupaCelulas(i, 1, i, 8, 0, False)
                    Else
                        supXLSAgrupaCelulas(i, 1, i, 7, 0, False)
                    End If

                    supXLSPulaLinha(1, i)

                    ' Prints the TituloRelatorio row, then skips two rows so that a gap separates
                    ' the title block from the column headers.
                    supXLSImprimeCelula(TituloRelatorio, i, 1, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "", XL_FORMATO.xlfGeral, "", False, 0)

                    If glbUsaDepartamento Then
                        supXLSAgrupaCelulas(i, 1, i, 8, 0, False)
                    Else
                        supXLSAgrupaCelulas(i, 1, i, 7, 0, False)
                    End If

                    supXLSPulaLinha(2, i)

                    ' With a department column the layout is Orgão, Unidade, department,
                    ' Descrição, Campo Atuação, Legislação, Unidade Gestora, Exercício (columns
                    ' 1-8); without it, everything from Descrição moves one column left.
                    supXLSImprimeCelula("Orgão", i, 1, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                    supXLSImprimeCelula("Unidade", i, 2, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                    If glbUsaDepartamento Then
                        ' The department header label is the configured department name, not a
                        ' fixed caption.
                        supXLSImprimeCelula(Trim(glbNomeDepartamento), i, 3, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Descrição", i, 4, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Campo Atuação", i, 5, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Legislação", i, 6, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Unidade Gestora", i, 7, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Exercício", i, 8, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        ' The header row gets every outer border and horizontal inner borders and
                        ' is filled light grey; data rows below get only a bottom border.
                        supXLSPoeBordas(i, 1, i, 8, XL_BORDAEXTERNA.bdbBATODAS, 1, 0, XL_BORDAINTERNA.bdbBIHORIZONTAL, 1, 0, enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma)
                        supXLSPintaCelulas(i, 1, i, 8, enuIndiceCores.corCinzaClaro, 0)
                    Else
                        supXLSImprimeCelula("Descrição", i, 3, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Campo Atuação", i, 4, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Legislação", i, 5, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Unidade Gestora", i, 6, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSImprimeCelula("Exercício", i, 7, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", False, 0)
                        supXLSPoeBordas(i, 1, i, 7, XL_BORDAEXTERNA.bdbBATODAS, 1, 0, XL_BORDAINTERNA.bdbBIHORIZONTAL, 1, 0, enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma)
                        supXLSPintaCelulas(i, 1, i, 7, enuIndiceCores.corCinzaClaro, 0)
                    End If
                    supXLSPulaLinha(1, i)

                    ' glbRelatorioCancelado is checked before each record; a cancel stops adding
                    ' rows, but the sheet is still finalized and the recordset closed after the
                    ' loop.
                    Do While Not snfOrgaoUnidade.EOF

                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' Column widths are set again for every record, just before each cell is
                        ' written.
                        supXLSAjustaColuna(1, 5)
                        supXLSImprimeCelula(Trim(snfOrgaoUnidade("cdOrgao").Value), i, 1, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                        supXLSAjustaColuna(2, 7)
                        supXLSImprimeCelula(Trim(snfOrgaoUnidade("cdUnidade").Value), i, 2, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                        If glbUsaDepartamento Then
                            ' The department column is exactly as wide as the trimmed department
                            ' name, so a name of ten characters gives width 10.
                            supXLSAjustaColuna(3, VB6Methods.Len6(Trim(glbNomeDepartamento)))
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("cdDepartamento").Value), i, 3, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                            supXLSAjustaColuna(4, 35)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dsOrgaoUnidade").Value), i, 4, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                            supXLSAjustaColuna(5, 20)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dsCampoAtuacao").Value), i, 5, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                            supXLSAjustaColuna(6, 19)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dsLegislacao").Value), i, 6, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)
                            ' The managing unit description comes from one query per record. In
                            ' the PPA module it reads PPAUnidadeGestora, filtered by the code, by
                            ' idSituacao = 0 and by the validity date from
                            ' funGrupoUnidadeGestoraVigencia, written as a #MM/DD/YYYY# date
                            ' literal. Otherwise it reads UnidadeGestora in the movement database,
                            ' by code alone.
                            If glbModuloPPA Then

                                glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from PPAUnidadeGestora "
                                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade("cdUnidadeGestora").Value
                                glbSQL = glbSQL & " AND dtVigencia = #" & VB6Methods.Format6(funGrupoUnidadeGestoraVigencia(glbDadosPPA.cdPPA, snfOrgaoUnidade("cdUnidadeGestora").Value), "MM/DD/YYYY", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idSituacao = 0"

                                ' If the lookup recordset can't be created, the whole Sub ends
                                ' here, skipping the finalize, close and cleanup steps after the
                                ' loop.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snfRecSet) Then
                                    Exit Sub
                                End If
                            Else
                                glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from UnidadeGestora "
                                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade("cdUnidadeGestora").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snfRecSet) Then
                                    Exit Sub
                                End If
                            End If

                            ' The description is written only when a row comes back and its code
                            ' equals the record's code; otherwise the Unidade Gestora cell is left
                            ' blank and the row goes on.
                            If Not snfRecSet.EOF Then
                                If snfRecSet("cdUnidadeGestora").Value = snfOrgaoUnidade("cdUnidadeGestora").Value Then
                                    supXLSAjustaColuna(7, 18)
                                    supXLSImprimeCelula(Trim(snfRecSet("dsUnidadeGestora").Value), i, 7, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)
                                    snfRecSet.Close()
                                End If
                            End If

                            ' Exercício is printed from the record's dtExercicio as text, trimmed,
                            ' in the last column.
                            supXLSAjustaColuna(8, 10)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dtExercicio").Value), i, 8, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)
                            ' Draws a bottom border and horizontal inner borders over columns 1-8
                            ' of the row, which gives the ruled look of the table.
                            supXLSPoeBordas(i, 1, i, 8, XL_BORDAEXTERNA.bdbBAINFERIOR, 1, 0, XL_BORDAINTERNA.bdbBIHORIZONTAL, 1, 0, enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma)
                        Else
                            ' Same sequence as the department branch, with every column one place
                            ' to the left and the borders ending at column 7.
                            supXLSAjustaColuna(3, 35)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dsOrgaoUnidade").Value), i, 3, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                            supXLSAjustaColuna(4, 20)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dsCampoAtuacao").Value), i, 4, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                            supXLSAjustaColuna(5, 19)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dsLegislacao").Value), i, 5, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)

                            ' Same lookup as in the department branch; only the target column (6)
                            ' differs.
                            If glbModuloPPA Then

                                glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from PPAUnidadeGestora "
                                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade("cdUnidadeGestora").Value
                                glbSQL = glbSQL & " AND dtVigencia = #" & VB6Methods.Format6(funGrupoUnidadeGestoraVigencia(glbDadosPPA.cdPPA, snfOrgaoUnidade("cdUnidadeGestora").Value), "MM/DD/YYYY", 0, 0) & "#"
                                glbSQL = glbSQL & " AND idSituacao = 0"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snfRecSet) Then
                                    Exit Sub
                                End If
                            Else
                                glbSQL = "Select cdUnidadeGestora, dsUnidadeGestora from UnidadeGestora "
                                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & snfOrgaoUnidade("cdUnidadeGestora").Value

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbsReadOnly, glbPlataforma, snfRecSet) Then
                                    Exit Sub
                                End If
                            End If

                            ' Same match rule as above: no row, or a different code, leaves column
                            ' 6 blank.
                            If Not snfRecSet.EOF Then
                                If snfRecSet("cdUnidadeGestora").Value = snfOrgaoUnidade("cdUnidadeGestora").Value Then
                                    supXLSAjustaColuna(6, 18)
                                    supXLSImprimeCelula(Trim(snfRecSet("dsUnidadeGestora").Value), i, 6, "E", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)
                                    snfRecSet.Close()
                                End If
                            End If

                            supXLSAjustaColuna(7, 10)
                            supXLSImprimeCelula(Trim(snfOrgaoUnidade("dtExercicio").Value), i, 7, "C", 0, XL_ESTILO.xlsNormal, "", enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma, "C", XL_FORMATO.xlfGeral, "", True, 0)
                            ' Bottom border and horizontal inner borders over columns 1-7 for this
                            ' row.
                            supXLSPoeBordas(i, 1, i, 7, XL_BORDAEXTERNA.bdbBAINFERIOR, 1, 0, XL_BORDAINTERNA.bdbBIHORIZONTAL, 1, 0, enuIndiceCores.corNenhuma, enuIndiceCores.corNenhuma)
                        End If

                        ' Moves down one row before advancing the recordset, so each record gets
                        ' its own row; MoveNext must stay last or the EOF test would never end the
                        ' loop.
                        supXLSPulaLinha(1, i)

                        snfOrgaoUnidade.MoveNext()
                    Loop

                    ' Page margins, header margins and orientation come from globals, not from the
                    ' tags given at start-up.
                    supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
                    ' Completes the sheet using the global page-break setting.
                    supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
                End If

                ' Reached whether or not the report started, so the main recordset is closed on
                ' both paths.
                snfOrgaoUnidade.Close()

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Clears the form after every finished or failed print, so the version must be
                ' typed again before the next print.
                supLimpaForm(Me)
            End If
        End If
    End Sub

End Class
