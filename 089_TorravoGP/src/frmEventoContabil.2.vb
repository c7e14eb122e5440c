' Sets up the storage behind the accounting event screen: one routine makes sure two integration
' tables exist in the company database and that three report-parameter rows exist in the main
' database. Each statement is built as text in the shared glbSQL and run through
' supCreateRecordset. Each SELECT leaves its rows in the shared glbSnapShot, so a snapshot is read
' and closed before the next query runs. Table creation runs first and only logs its failures,
' setting glbRelatorioCancelado. Report rows 234, 235 and 236 follow in that order, each cloned
' from the layout of report 225, and a failed SELECT or INSERT ends the routine early. Each step
' is guarded by an existence check, so running the routine again after everything exists changes
' nothing.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmEventoContabil
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Work happens only when a guard finds a table or report row absent; tables and rows that
    ''' already exist are left untouched.
    ''' </summary>
    Private Sub subCriaTabelaIntegracaoContabilEvento()

        ' AuditaBaseDados is the existence guard for ICEvento; when it returns True both the
        ' CREATE and the primary-key ALTER are skipped, so the two statements only run together.
        If Not AuditaBaseDados("GP", "ICEvento", " ", " ", 0) Then
            ' The closing parenthesis sits on the last column line, so a new column added after
            ' inDeduzirRetificacaoD must take the trailing ")" with it.
            glbSQL = "CREATE TABLE ICEvento ("

            ' cdEvento is NOT NULL because it becomes the clustered primary key below; SQL Server
            ' refuses a primary key on a nullable column.
            glbSQL = glbSQL & "cdEvento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsEvento VARCHAR(50),"
            glbSQL = glbSQL & "cdTipoDespesa VARCHAR(50),"
            glbSQL = glbSQL & "inNaturezaConta SMALLINT,"
            glbSQL = glbSQL & "inDeduzirRetificacaoD SMALLINT)"
            ' A failed CREATE does not stop the routine: the statement and the current Err number
            ' and text are written to locFile, glbRelatorioCancelado is set, and execution carries
            ' on to the ALTER, whose failure is logged the same way.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The key is added in a separate statement after the table exists; it cannot move
            ' before the CREATE, because the table would not exist yet.
            glbSQL = "ALTER TABLE  ICEvento WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEvento PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdEvento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' This call passes 512 where the CREATE passes 0; keep each value paired with its
            ' statement when editing.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Same guard, create and key sequence for ICEstruturalancamentoCodigo, with the same
        ' log-and-continue handling of failures.
        If Not AuditaBaseDados("GP", "ICEstruturalancamentoCodigo", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ICEstruturalancamentoCodigo ("

            ' Both key columns are NOT NULL because together they form the composite primary key
            ' added below; cdCodigoNivel and dsCodigoNivel stay nullable.
            glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCodigoNivel VARCHAR(20),"
            glbSQL = glbSQL & "dsCodigoNivel VARCHAR(50))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  ICEstruturalancamentoCodigo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturalancamentoCodigo PRIMARY KEY CLUSTERED "
            ' The key is composite, so each pair of cdTipoIntegracao and
            ' cdNivelEstruturaLancamento may appear once; for example (1, 2) may appear once,
            ' while (1, 3) and (2, 2) are separate rows.
            glbSQL = glbSQL & "(cdTipoIntegracao,cdNivelEstruturaLancamento)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

            ' These three variables are reused for all three reports and reassigned before each
            ' repetition of the block, so any new report needs all three reassigned first.
            Dim cdRelatorio As Short = 234
            Dim nmRelatorio As String = "Evento Contabil"
            ' The file name is stored exactly as written, @@@ included, in the dsNomeArquivo
            ' column.
            Dim dsNomeArquivo As String = "EvCon@@@.rel"

            ' Existence check for this report's parameter row; it runs against glbDatabase, not
            ' the company database used for the tables above.
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & cdRelatorio
            ' If the lookup itself fails the whole routine ends here, so reports 235 and 236 are
            ' not checked in that run either.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            ' An existing row is kept unchanged; the snapshot is closed on both branches so
            ' glbSnapShot is free for the next query.
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                ' Report 225 serves as the template; its layout settings are copied into the new
                ' row, and only the fields written below as literals differ.
                glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = 225"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    Exit Sub
                End If

                ' With no template row nothing is inserted and no error is raised, so this report
                ' stays without parameters until 225 exists and the routine runs again.
                If Not glbSnapShot.EOF Then
                    ' The column list and the VALUES list below must keep the same order and
                    ' count, because each column pairs with the value appended at the same
                    ' position.
                    glbSQL = "INSERT INTO ParametrosRelatorio ( "
                    glbSQL = glbSQL & "cdRelatorio,"
                    glbSQL = glbSQL & "nmRelatorio,"
                    glbSQL = glbSQL & "dsTituloPrincipal,"
                    glbSQL = glbSQL & "dsCabecalho1, "
                    glbSQL = glbSQL & "dsCabecalho2, "
                    glbSQL = glbSQL & "nmFonteTitulo,"
                    glbSQL = glbSQL & "nmFonteCabecalho1,"
                    glbSQL = glbSQL & "nmFonteCabecalho2,"
                    glbSQL = glbSQL & "tmFonteTitulo,"
                    glbSQL = glbSQL & "tmFonteCabecalho1,"
                    glbSQL = glbSQL & "tmFonteCabecalho2,"
                    glbSQL = glbSQL & "inAlinhamentoTitulo,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                    glbSQL = glbSQL & "nrLinhasAposTitulo,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                    glbSQL = glbSQL & "nmFonteDados, "
                    glbSQL = glbSQL & "tmFonteDados, "
                    glbSQL = glbSQL & "tmLinha,"
                    glbSQL = glbSQL & "nrLinhasPagina,"
                    glbSQL = glbSQL & "inImpressaoGrade,"
                    glbSQL = glbSQL & "nrColunas, "
                    glbSQL = glbSQL & "inUsaTrueGrid, "
                    glbSQL = glbSQL & "inSaidaPadrao,"
                    glbSQL = glbSQL & "dsNomeArquivo,"
                    glbSQL = glbSQL & "inSaidaCriptografada,"
                    glbSQL = glbSQL & "inImprimeRodape,"
                    glbSQL = glbSQL & "dsTextoFinal,"
                    glbSQL = glbSQL & "dsCaminhoFigura,"
                    glbSQL = glbSQL & "vlCoordenadaXFigura,"
                    glbSQL = glbSQL & "vlCoordenadaYFigura,"
                    glbSQL = glbSQL & "vlComprimentoFigura,"
                    glbSQL = glbSQL & "vlAlturaFigura "
                    glbSQL = glbSQL & ") VALUES ("
                    ' cdRelatorio is a Short concatenated without quotes, so 234 becomes the bare
                    ' text 234 in VALUES.
                    glbSQL = glbSQL & cdRelatorio
                    ' Mid keeps the first 40 characters of the name before quoting; "Evento
                    ' Contabil" has 15 characters and passes through whole.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(nmRelatorio, 1, 40)) & """"
                    ' Template text fields go through supDuplicaAspas and are wrapped in
                    ' double-quote delimiters; a null template value is replaced by a single
                    ' space, so the new row gets " " rather than NULL.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                    ' The three heading fonts are fixed to "Roman 17cpi" instead of copied from
                    ' the template, and the three sizes that follow are fixed to 10.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & ",10"
                    ' Alignment and line-spacing values are appended unquoted straight from the
                    ' template row, as are tmLinha, nrColunas, inSaidaPadrao, inSaidaCriptografada
                    ' and inImprimeRodape further down.
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                    ' The data font matches the heading fonts, "Roman 17cpi" at size 10, whatever
                    ' the template holds.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
                    ' nrLinhasPagina is written as 0 for the new report regardless of the template
                    ' value.
                    glbSQL = glbSQL & ",0"
                    ' inImpressaoGrade and inUsaTrueGrid go in as quoted text with the
                    ' single-space fallback, unlike the other in-prefixed fields, which go in
                    ' unquoted.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
                    ' The report's own file name replaces the template's, so the row points at
                    ' EvCon@@@.rel rather than at report 225's file.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(dsNomeArquivo) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                    ' The four picture measurements fall back to 0 when the template holds null,
                    ' so a template without a picture yields zeros.
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                    glbSQL = glbSQL & ")"
                    ' The INSERT runs through the same snpCreateTable mode as the DDL above; on
                    ' failure the template snapshot is closed before leaving, and the reports
                    ' after this one are not attempted.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                        glbSnapShot.Close()

                        Exit Sub
                    End If

                End If
                ' Closes the template snapshot whether or not a row was inserted, including when
                ' report 225 was absent.
                glbSnapShot.Close()

            End If

            ' Second report: the same check, clone and insert as above, with only the code, name
            ' and file name changed.
            cdRelatorio = 235
            nmRelatorio = "Evento Contabil-Verba Integração"
            ' This must be set before the block below, because the INSERT reads dsNomeArquivo when
            ' it is built.
            dsNomeArquivo = "EvInt@@@.rel"

            ' The query text is rebuilt from the new cdRelatorio, so it now looks for 235.
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & cdRelatorio
            ' A failed lookup here ends the routine after report 234 has been handled, leaving 236
            ' unchecked.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                ' The template is read again instead of reused, because the earlier snapshot was
                ' closed and glbSnapShot last held the 235 lookup.
                glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = 225"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    glbSQL = "INSERT INTO ParametrosRelatorio ( "
                    glbSQL = glbSQL & "cdRelatorio,"
                    glbSQL = glbSQL & "nmRelatorio,"
                    glbSQL = glbSQL & "dsTituloPrincipal,"
                    glbSQL = glbSQL & "dsCabecalho1, "
                    glbSQL = glbSQL & "dsCabecalho2, "
                    glbSQL = glbSQL & "nmFonteTitulo,"
                    glbSQL = glbSQL & "nmFonteCabecalho1,"
                    glbSQL = glbSQL & "nmFonteCabecalho2,"
                    glbSQL = glbSQL & "tmFonteTitulo,"
                    glbSQL = glbSQL & "tmFonteCabecalho1,"
                    glbSQL = glbSQL & "tmFonteCabecalho2,"
                    glbSQL = glbSQL & "inAlinhamentoTitulo,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                    glbSQL = glbSQL & "nrLinhasAposTitulo,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                    glbSQL = glbSQL & "nmFonteDados, "
                    glbSQL = glbSQL & "tmFonteDados, "
                    glbSQL = glbSQL & "tmLinha,"
                    glbSQL = glbSQL & "nrLinhasPagina,"
                    glbSQL = glbSQL & "inImpressaoGrade,"
                    glbSQL = glbSQL & "nrColunas, "
                    glbSQL = glbSQL & "inUsaTrueGrid, "
                    glbSQL = glbSQL & "inSaidaPadrao,"
                    glbSQL = glbSQL & "dsNomeArquivo,"
                    glbSQL = glbSQL & "inSaidaCriptografada,"
                    glbSQL = glbSQL & "inImprimeRodape,"
                    glbSQL = glbSQL & "dsTextoFinal,"
                    glbSQL = glbSQL & "dsCaminhoFigura,"
                    glbSQL = glbSQL & "vlCoordenadaXFigura,"
                    glbSQL = glbSQL & "vlCoordenadaYFigura,"
                    glbSQL = glbSQL & "vlComprimentoFigura,"
                    glbSQL = glbSQL & "vlAlturaFigura "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & cdRelatorio
                    ' "Evento Contabil-Verba Integração" has 32 characters, under the 40-character
                    ' cut, so Mid leaves it whole.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(nmRelatorio, 1, 40)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
                    ' Report 235's own file name replaces the template's here.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(dsNomeArquivo) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                    glbSQL = glbSQL & ")"
                    ' A failed insert for 235 closes the template snapshot and ends the routine,
                    ' so report 236 is not created in this run.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                        glbSnapShot.Close()

                        Exit Sub
                    End If

                End If
                glbSnapShot.Close()

            End If

            ' Third report, built the same way; a change to the copied layout must be made in all
            ' three blocks to keep the reports alike.
            cdRelatorio = 236
            nmRelatorio = "Evento Contabil-Verba Incidência"
            dsNomeArquivo = "EvInc@@@.rel"

            ' Looks for row 236; a failed lookup ends the routine with 234 and 235 already
            ' processed.
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = " & cdRelatorio
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                ' Template 225 is read a third time, for the same reason as before.
                glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = 225"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    glbSQL = "INSERT INTO ParametrosRelatorio ( "
                    glbSQL = glbSQL & "cdRelatorio,"
                    glbSQL = glbSQL & "nmRelatorio,"
                    glbSQL = glbSQL & "dsTituloPrincipal,"
                    glbSQL = glbSQL & "dsCabecalho1, "
                    glbSQL = glbSQL & "dsCabecalho2, "
                    glbSQL = glbSQL & "nmFonteTitulo,"
                    glbSQL = glbSQL & "nmFonteCabecalho1,"
                    glbSQL = glbSQL & "nmFonteCabecalho2,"
                    glbSQL = glbSQL & "tmFonteTitulo,"
                    glbSQL = glbSQL & "tmFonteCabecalho1,"
                    glbSQL = glbSQL & "tmFonteCabecalho2,"
                    glbSQL = glbSQL & "inAlinhamentoTitulo,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                    glbSQL = glbSQL & "nrLinhasAposTitulo,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                    glbSQL = glbSQL & "nmFonteDados, "
                    glbSQL = glbSQL & "tmFonteDados, "
                    glbSQL = glbSQL & "tmLinha,"
                    glbSQL = glbSQL & "nrLinhasPagina,"
                    glbSQL = glbSQL & "inImpressaoGrade,"
                    glbSQL = glbSQL & "nrColunas, "
                    glbSQL = glbSQL & "inUsaTrueGrid, "
                    glbSQL = glbSQL & "inSaidaPadrao,"
                    glbSQL = glbSQL & "dsNomeArquivo,"
                    glbSQL = glbSQL & "inSaidaCriptografada,"
                    glbSQL = glbSQL & "inImprimeRodape,"
                    glbSQL = glbSQL & "dsTextoFinal,"
                    glbSQL = glbSQL & "dsCaminhoFigura,"
                    glbSQL = glbSQL & "vlCoordenadaXFigura,"
                    glbSQL = glbSQL & "vlCoordenadaYFigura,"
                    glbSQL = glbSQL & "vlComprimentoFigura,"
                    glbSQL = glbSQL & "vlAlturaFigura "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & cdRelatorio
                    ' "Evento Contabil-Verba Incidência" also has 32 characters and is kept whole;
                    ' the accented letter stays inside the quoted text.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(nmRelatorio, 1, 40)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
                    glbSQL = glbSQL & ",10"
                    glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(dsNomeArquivo) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                    glbSQL = glbSQL & ")"
                    ' Last insert; a failure closes the snapshot and leaves, which here only skips
                    ' the final Close below.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpCreateTable, glbPlataforma) Then
                        glbSnapShot.Close()

                        Exit Sub
                    End If

                End If
                ' Closes the template snapshot, so glbSnapShot holds no open result from this
                ' routine once it returns.
                glbSnapShot.Close()

            End If

    End Sub

End Class
