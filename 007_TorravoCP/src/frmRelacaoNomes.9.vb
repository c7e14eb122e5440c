' Prints several sections of a 132-column text report by walking the form-level recordset
' snpRelatorio row by row and placing fields into the shared line buffer locLinha with
' supMontaLinha before sending it out with supImprimeLinha. Each loop stops early when
' glbRelatorioCancelado is set and reprints its column header whenever glbSaltouPagina reports a
' page break. The grouped listings print a header row each time the group code changes.
' funImprimeGastosSaude starts from a recordset its caller has already opened and then reopens
' snpRelatorio itself for three more sections of RelLRFGastosSaude.
Imports JALVIVIK.Xbrl.Dominio
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRelacaoNomes
    Inherits SUForm

    Private Sub subImprimeGrupoFonteRecurso()

        ' Zero means no group has been seen yet, so the first row always prints a group header.
        ' The blank separator line is printed only between two groups, never before the first.
        Dim locGrupo As Short = 0

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' The buffer is reset to 132 blanks for every row so fields from the previous row
            ' cannot show through.
            locLinha = VB6Methods.String6(132, " ")

            If locGrupo = 0 Or (locGrupo <> snpRelatorio.Fields("cdGrupoFonteRecurso").Value) Then
                If locGrupo > 0 Then
                    supImprimeLinha("")
                End If

                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("cdGrupoFonteRecurso").Value, "0000"), 4, "D", 2)
                supMontaLinha(locLinha, snpRelatorio.Fields("dsGrupoFonteRecurso").Value, 100, "E", 7)

                supImprimeLinha(locLinha)
            End If

            locGrupo = snpRelatorio.Fields("cdGrupoFonteRecurso").Value

            ' A row whose cdFonteRecurso is not positive adds only its group header, so a group
            ' can be listed with no member lines under it.
            If snpRelatorio.Fields("cdFonteRecurso").Value > 0 Then
                ' The code's width follows the configured mask. The description's position is 10
                ' plus the mask length, so it moves right as codes get longer.
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("cdFonteRecurso").Value, glbMascaraFonteRecurso), VB6Methods.Len6(glbMascaraFonteRecurso), "D", 7)
                supMontaLinha(locLinha, snpRelatorio.Fields("dsFonteRecurso").Value, 115, "E", 10 + VB6Methods.Len6(glbMascaraFonteRecurso))

                supImprimeLinha(locLinha)
            End If

            snpRelatorio.MoveNext()
        Loop


    End Sub

    Private Sub subImprimeGrupoDetalhamentoFonteRecurso()

        Dim locGrupo As Short = 0
        Dim locMascara As String
        ' The dots are removed before formatting, so a mask such as "0.00.00" becomes "00000": the
        ' code is printed 5 wide, and its description position becomes 10 + 5 = 15.
        locMascara = Replace(glbMascaraAplicacao, ".", "")

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            locLinha = VB6Methods.String6(132, " ")

            ' The group logic matches subImprimeGrupoFonteRecurso, here keyed on
            ' cdGrupoCodigoAplicacao.
            If locGrupo = 0 Or (locGrupo <> snpRelatorio.Fields("cdGrupoCodigoAplicacao").Value) Then
                If locGrupo > 0 Then
                    supImprimeLinha("")
                End If

                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("cdGrupoCodigoAplicacao").Value, "0000"), 4, "D", 2)
                supMontaLinha(locLinha, snpRelatorio.Fields("dsGrupoCodigoAplicacao").Value, 100, "E", 7)

                supImprimeLinha(locLinha)
            End If

            locGrupo = snpRelatorio.Fields("cdGrupoCodigoAplicacao").Value

            ' Rows with a non-positive cdAplicacao contribute only the group header.
            If snpRelatorio.Fields("cdAplicacao").Value > 0 Then
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("cdAplicacao").Value, locMascara), VB6Methods.Len6(locMascara), "D", 7)
                supMontaLinha(locLinha, snpRelatorio.Fields("nmAplicacao").Value, 110, "E", 10 + VB6Methods.Len6(locMascara))

                supImprimeLinha(locLinha)
            End If

            snpRelatorio.MoveNext()
        Loop


    End Sub

    Private Sub subImprimePrecatorios()

        ' The buffer is cleared once, before the loop. Every row writes the same three positions
        ' again, which replaces the previous row's values.
        locLinha = VB6Methods.String6(132, " ")

        ' The column header is printed only when there is at least one row, so an empty recordset
        ' prints nothing.
        If snpRelatorio.EOF = False Then
            supMontaLinha(locLinha, "Despesa   Natureza              Descrição", 80, "E", 2)
            supImprimeLinha(locLinha)
        End If

        Do While snpRelatorio.EOF = False
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' After a page break the column header is repeated at the top of the new page.
            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Despesa   Natureza              Descrição", 80, "E", 2)
                supImprimeLinha(locLinha)
            End If

            supMontaLinha(locLinha, snpRelatorio.Fields("cdDespesa").Value, 5, "D", 4)
            supMontaLinha(locLinha, snpRelatorio.Fields("CategoriaEconomica").Value, 30, "E", 12)
            ' The description is cut to 70 characters to match the width given to supMontaLinha.
            supMontaLinha(locLinha, Strings.Left(snpRelatorio.Fields("dsCatEconomica").Value, 70), 70, "E", 34)

            supImprimeLinha(locLinha)

            snpRelatorio.MoveNext()

        Loop

    End Sub


    Private Sub subImprimeGastosAlienacaoAtivos()

        Dim locDescDespesa As String = ""

        locLinha = VB6Methods.String6(132, " ")

        If snpRelatorio.EOF = False Then
            supMontaLinha(locLinha, "Despesa   Natureza              Descrição", 80, "E", 2)
            supImprimeLinha(locLinha)
        End If

        Do While snpRelatorio.EOF = False
            If glbRelatorioCancelado Then
                Exit Do
            End If

            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Despesa   Natureza              Descrição", 80, "E", 2)
                supImprimeLinha(locLinha)
            End If

            ' The reduced code is used both for printing and as the key for the description lookup
            ' on the next statement.
            supMontaLinha(locLinha, snpRelatorio.Fields("cdReduzido").Value, 5, "D", 4)

            locDescDespesa = funProcuraDespesa(snpRelatorio.Fields("cdReduzido").Value)

            ' locCategoria is not assigned in this method. The value printed is whatever the
            ' form-level field holds once the lookup above has run.
            supMontaLinha(locLinha, locCategoria, 20, "E", 12)
            supMontaLinha(locLinha, Strings.Left(locDescDespesa, 70), 70, "E", 34)

            supImprimeLinha(locLinha)

            snpRelatorio.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Prints health-spending report types 1 and 2 from the recordset already open on entry, then
    ''' queries RelLRFGastosSaude separately for types 3, 5 and 6. If one of those queries fails,
    ''' the function exits and the later sections are skipped.
    ''' </summary>
    Public Function funImprimeGastosSaude()

        Dim locTipo As Short = 0
        Dim locNivel As Short = 0
        Dim locDespesa As String = ""
        Dim locTipoSaudeSUS As Short = 0

        locLinha = VB6Methods.String6(132, " ")

        Do While snpRelatorio.EOF = False
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' A change in idTipo starts a new section. A blank line is printed first, except
            ' before the very first section, while locTipo is still 0.
            If locTipo <> snpRelatorio.Fields("idTipo").Value Then
                If locTipo <> 0 Then
                    supImprimeLinha("")
                End If
                If snpRelatorio.Fields("idTipo").Value = 1 Then
                    supMontaLinha(locLinha, "Tipo 1 - Receitas                    Código   Natureza              Descrição", 80, "E", 1)
                    supImprimeLinha(locLinha)
                ElseIf snpRelatorio.Fields("idTipo").Value = 2 Then
                    supMontaLinha(locLinha, "Tipo 2 - Despesas                    Código   Natureza              Descrição", 80, "E", 1)
                    supImprimeLinha(locLinha)

                    ' For movement years from 2010 on, entering the expenses section also calls
                    ' subNivelGastoEducacao and records the current idNivel. Because of that, the
                    ' level-change check further down does not call it a second time for the same
                    ' row.
                    If Year(glbDtMovimento) >= 2010 Then
                        Call subNivelGastoEducacao(locDespesa, locTipoSaudeSUS)
                        locNivel = snpRelatorio.Fields("idNivel").Value
                    End If

                End If
                locTipo = snpRelatorio.Fields("idTipo").Value
            End If

            ' On a new page the section header, and for type 2 the subNivelGastoEducacao call, are
            ' repeated, so the page starts with full context.
            If glbSaltouPagina Then
                If snpRelatorio.Fields("idTipo").Value = 1 Then
                    supMontaLinha(locLinha, "Tipo 1 - Receitas                    Código   Natureza              Descrição", 80, "E", 1)
                    supImprimeLinha(locLinha)
                ElseIf snpRelatorio.Fields("idTipo").Value = 2 Then
                    supMontaLinha(locLinha, "Tipo 2 - Despesas                    Código   Natureza              Descrição", 80, "E", 1)
                    supImprimeLinha(locLinha)

                    If Year(glbDtMovimento) >= 2010 Then
                        Call subNivelGastoEducacao(locDespesa, locTipoSaudeSUS)
                        locNivel = snpRelatorio.Fields("idNivel").Value
                    End If

                End If
            End If

            ' Within type 2, each change of idNivel calls subNivelGastoEducacao again. For
            ' example, rows with idNivel 1, 1, 2 trigger a call on the first row (entering the
            ' section) and on the third.
            If Year(glbDtMovimento) >= 2010 And _
               snpRelatorio.Fields("idTipo").Value = 2 And _
               locNivel <> snpRelatorio.Fields("idNivel").Value Then
                Call subNivelGastoEducacao(locDespesa, locTipoSaudeSUS)
                locNivel = snpRelatorio.Fields("idNivel").Value
            End If

            ' Inside level 2 a further call is made whenever idTipoSaudeSUS changes. Because
            ' locTipoSaudeSUS starts at 0, the first level-2 row triggers it unless its subtype is
            ' 0.
            If Year(glbDtMovimento) >= 2010 And _
               snpRelatorio.Fields("idTipo").Value = 2 And _
               snpRelatorio.Fields("idNivel").Value = 2 And _
               locTipoSaudeSUS <> snpRelatorio.Fields("idTipoSaudeSUS").Value Then
                Call subNivelGastoEducacao(locDespesa, locTipoSaudeSUS)
                locTipoSaudeSUS = snpRelatorio.Fields("idTipoSaudeSUS").Value
            End If

            If snpRelatorio.Fields("idTipo").Value = 1 Or _
               snpRelatorio.Fields("idTipo").Value = 2 Then
                supMontaLinha(locLinha, snpRelatorio.Fields("cdReduzido").Value, 5, "D", 39)
            End If

            ' Expenses take their description from funProcuraDespesa and print the shared
            ' locCategoria. Revenues fetch both the description and the category, and store the
            ' category in locCategoria.
            If snpRelatorio.Fields("idTipo").Value = 2 Then
                supMontaLinha(locLinha, Strings.Left(funProcuraDespesa(snpRelatorio.Fields("cdReduzido").Value), 60), 60, "E", 69)
                supMontaLinha(locLinha, locCategoria, 20, "E", 47)
            ElseIf snpRelatorio.Fields("idTipo").Value = 1 Then
                supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpRelatorio.Fields("cdReduzido").Value, 9999, False), 60), 60, "E", 69)
                locCategoria = funBuscaDadosCatEconomica(snpRelatorio.Fields("cdReduzido").Value)
                supMontaLinha(locLinha, locCategoria, 20, "E", 47)
            End If

            supImprimeLinha(locLinha)

            snpRelatorio.MoveNext()
        Loop

        snpRelatorio.Close()

        ' Both trackers are reset so the next section prints its own header and its first level
        ' caption.
        locTipo = 0
        locNivel = 0

        glbSQL = "SELECT * FROM RelLRFGastosSaude"
        glbSQL = glbSQL & " WHERE idTipo = 3"
        glbSQL = glbSQL & " ORDER BY idNivel, cdReduzido"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Function
        End If

        Do While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit Do
            End If

            If locTipo = 0 Then
                ' When fewer than 3 lines remain on the page, a form feed (character 12) starts a
                ' new page instead of a blank line. This keeps the section header, level caption
                ' and first row together.
                If glbLinhasRestantes < 3 Then
                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))))
                Else
                    supImprimeLinha("")
                End If
                supMontaLinha(locLinha, "Tipo 3 - Transferências Recursos SUS     Código   Natureza              Descrição", 82, "E", 1)
                supImprimeLinha(locLinha)

                locTipo = 3
            End If

            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Tipo 3 - Transferências Recursos SUS     Código   Natureza              Descrição", 82, "E", 1)
                supImprimeLinha(locLinha)
            End If

            ' Level captions: 1, 2 and 3 name the source of the transfer, and any other value
            ' falls into the "other SUS revenues" caption. Since locNivel starts at 0, a first row
            ' with idNivel 0 prints no caption.
            If locNivel <> snpRelatorio.Fields("idNivel").Value Then
                If snpRelatorio.Fields("idNivel").Value = 1 Then
                    supMontaLinha(locLinha, "União para o Município", 30, "E", 38)
                    supImprimeLinha(locLinha)
                ElseIf snpRelatorio.Fields("idNivel").Value = 2 Then
                    supMontaLinha(locLinha, "Estado para o Município", 30, "E", 38)
                    supImprimeLinha(locLinha)
                ElseIf snpRelatorio.Fields("idNivel").Value = 3 Then
                    supMontaLinha(locLinha, "Demais Municípios para o Município", 34, "E", 38)
                    supImprimeLinha(locLinha)
                Else
                    supMontaLinha(locLinha, "Outras Receitas do SUS", 34, "E", 38)
                    supImprimeLinha(locLinha)
                End If
                locNivel = snpRelatorio.Fields("idNivel").Value
            End If

            supMontaLinha(locLinha, snpRelatorio.Fields("cdReduzido").Value, 5, "D", 39)
            supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpRelatorio.Fields("cdReduzido").Value, 9999, False), 60), 60, "E", 69)
            locCategoria = funBuscaDadosCatEconomica(snpRelatorio.Fields("cdReduzido").Value)
            supMontaLinha(locLinha, locCategoria, 20, "E", 47)

            supImprimeLinha(locLinha)

            snpRelatorio.MoveNext()
        Loop

        snpRelatorio.Close()

        '---> Imprime os dados das Operações de Crédito
        locTipo = 0

        glbSQL = "SELECT * FROM RelLRFGastosSaude"
        glbSQL = glbSQL & " WHERE idTipo = 5"
        ' Rows come ordered by reduced code, and this section has no level captions.
        glbSQL = glbSQL & " ORDER BY idTipo, cdReduzido, idNivel"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Function
        End If

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' The header is printed once, on the first row, and is then suppressed by the nonzero
            ' locTipo.
            If locTipo = 0 Then
                supImprimeLinha(locLinha)
                supMontaLinha(locLinha, "Tipo 5 - Op. Crédito Vinc. à Saúde   Código   Natureza              Descrição", 80, "E", 1)
                supImprimeLinha(locLinha)

                locTipo = 5
            End If

            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Tipo 5 - Op. Crédito Vinc. à Saúde   Código   Natureza              Descrição", 80, "E", 1)
                supImprimeLinha(locLinha)
            End If

            supMontaLinha(locLinha, snpRelatorio.Fields("cdReduzido").Value, 5, "D", 39)
            supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpRelatorio.Fields("cdReduzido").Value, 9999, False), 60), 60, "E", 69)
            locCategoria = funBuscaDadosCatEconomica(snpRelatorio.Fields("cdReduzido").Value)
            supMontaLinha(locLinha, locCategoria, 20, "E", 47)

            supImprimeLinha(locLinha)

            snpRelatorio.MoveNext()
        Loop

        snpRelatorio.Close()

        '---> Imprime os dados das Outras Receitas 
        locTipo = 0
        ' Starting at -1 makes sure that a first row with idNivel 0 still prints its "Demais
        ' Receitas" caption. In the type 3 section, which starts at 0, such a row would print no
        ' caption.
        locNivel = -1

        glbSQL = "SELECT * FROM RelLRFGastosSaude"
        glbSQL = glbSQL & " WHERE idTipo = 6"
        glbSQL = glbSQL & " ORDER BY idTipo, cdReduzido, idNivel"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Function
        End If

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If

            If locTipo = 0 Then
                supImprimeLinha(locLinha)
                supMontaLinha(locLinha, "Tipo 6 - Outras Receitas             Código   Natureza              Descrição", 80, "E", 1)
                supImprimeLinha(locLinha)

                ' Only the fact that locTipo is nonzero matters here. It stops the section header
                ' from being printed again on later rows.
                locTipo = 5
            End If

            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Tipo 6 - Outras Receitas             Código   Natureza              Descrição", 80, "E", 1)
                supImprimeLinha(locLinha)
            End If

            If locNivel <> snpRelatorio.Fields("idNivel").Value Then
                ' idNivel 0 is captioned as other revenues, and every other value as voluntary
                ' transfers.
                If snpRelatorio.Fields("idNivel").Value = 0 Then
                    supMontaLinha(locLinha, "Demais Receitas", 30, "E", 38)
                    supImprimeLinha(locLinha)
                Else
                    supMontaLinha(locLinha, "Transferências Voluntárias", 34, "E", 38)
                    supImprimeLinha(locLinha)
                End If
                locNivel = snpRelatorio.Fields("idNivel").Value
            End If

            ' Each row repeats the same layout as types 3 and 5: the code, a revenue description
            ' cut to 60 characters, and the economic category kept in locCategoria.
            supMontaLinha(locLinha, snpRelatorio.Fields("cdReduzido").Value, 5, "D", 39)
            supMontaLinha(locLinha, Strings.Left(funBuscadsReceita(snpRelatorio.Fields("cdReduzido").Value, 9999, False), 60), 60, "E", 69)
            locCategoria = funBuscaDadosCatEconomica(snpRelatorio.Fields("cdReduzido").Value)
            supMontaLinha(locLinha, locCategoria, 20, "E", 47)

            supImprimeLinha(locLinha)

            snpRelatorio.MoveNext()
        Loop


    End Function

End Class
