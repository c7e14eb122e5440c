' Refreshes the report parameter table while keeping the user's layout choices for the standard
' reports. AtualizaRelatorios copies the ParametrosRelatorio rows with cdRelatorio below 10000
' into a work table, opens a transaction and lets AtualizaParametrosRelatorio rewrite the
' parameters. It then writes the saved fonts, sizes, figure, margin and output settings back, one
' row at a time, from the work table. The shared flag lofOcorreuErro reports whether that refresh
' failed, and a failed refresh or a failed write-back rolls everything back. Once the work table
' exists, every path ends by dropping it, and the progress window advances through three
' sub-steps.
Imports SULibrary
Imports VBLibrary

Partial Module modATUREL

    'Atualizacao de Relatórios

    Public Sub AtualizaRelatorios(parMostraProcessamento As clsJanelaProgresso)
        Dim RST As DAORecordset
        Dim lorNomeWork As String

        parMostraProcessamento.SetSubProcessMax(3)
        parMostraProcessamento.SetProcessMessage("Atualização dos Relatórios")
        parMostraProcessamento.SetSubProcessMessage("Salvando Relatórios")

        'criar working para salvar as configurações feitas pelo usuário parao relatório selecionado
        'Na tabela ParametrosRelatorio

        lorNomeWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        ' Only report codes below 10000 are saved and restored. Rows at or above that code keep
        ' whatever AtualizaParametrosRelatorio writes.
        glbSQL = "Select * into " & lorNomeWork & " from ParametrosRelatorio where cdRelatorio < 10000"

        If supCreateRecordset(glbSQL, 0, glbDatabase,
                             glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then

            parMostraProcessamento.IncrementSubProcess()
            ' The transaction starts only after the copy has succeeded, so it covers the refresh
            ' and all the write-back updates together.
            supBeginTrans()
            parMostraProcessamento.SetSubProcessMessage("Atualizando Novos Relatórios")
            ' lofOcorreuErro is module-level state that is tested right after the refresh.
            ' Clearing it first stops a True left over from an earlier run from forcing a
            ' rollback.
            lofOcorreuErro = False
            AtualizaParametrosRelatorio()

            If lofOcorreuErro = True Then
                'restaurar proprieade dos relatórios;
                supRollback()
            Else
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Restaurando Fontes dos Relatórios do Usuário")
                ' The saved copy is opened as a dynaset so the loop can walk it row by row. If it
                ' cannot be opened, the refresh is rolled back as well, since the user settings
                ' could not be restored.
                glbSQL = "Select * from " & lorNomeWork

                If supCreateRecordset(glbSQL, 0, glbDatabase,
                                      glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RST) = True Then
                    While Not RST.EOF
                        If Not (False And RST!cdRelatorio.Value = 155) Then
                            ' One UPDATE per saved row is assembled in glbSQL. Blank text columns
                            ' are written as a single space rather than skipped, so every text
                            ' column is always set. Values are passed through supDuplicaAspas
                            ' before being wrapped in double quotes.
                            glbSQL = "update ParametrosRelatorio "
                            If Trim(RST!nmFonteTitulo.Value) <> "" Then
                                glbSQL = glbSQL & " set nmFonteTitulo =""" & supDuplicaAspas(RST!nmFonteTitulo.Value) & """"
                            Else
                                glbSQL = glbSQL & " set nmFonteTitulo =""" & supDuplicaAspas(" ") & """"
                            End If
                            If Trim(RST!nmFonteCabecalho1.Value) <> "" Then
                                glbSQL = glbSQL & ", nmFonteCabecalho1 =""" & supDuplicaAspas(RST!nmFonteCabecalho1.Value) & """"
                            Else
                                glbSQL = glbSQL & ", nmFonteCabecalho1 =""" & supDuplicaAspas(" ") & """"
                            End If

                            If Trim(RST!nmFonteCabecalho2.Value) <> "" Then
                                glbSQL = glbSQL & ", nmFonteCabecalho2 =""" & supDuplicaAspas(RST!nmFonteCabecalho2.Value) & """"
                            Else
                                glbSQL = glbSQL & ", nmFonteCabecalho2 =""" & supDuplicaAspas(" ") & """"
                            End If

                            If Trim(RST!nmFonteDados.Value) <> "" Then
                                glbSQL = glbSQL & ", nmFonteDados =""" & supDuplicaAspas(RST!nmFonteDados.Value) & """"
                            Else
                                glbSQL = glbSQL & ", nmFonteDados =""" & supDuplicaAspas(" ") & """"
                            End If

                            ' Font sizes are written as quoted values when present and as 0 when
                            ' blank. For example, a blank tmFonteTitulo appends ", tmFonteTitulo =
                            ' 0" to the statement.
                            If Trim(RST!tmFonteTitulo.Value) <> "" Then
                                glbSQL = glbSQL & ", tmFonteTitulo =""" & supDuplicaAspas(RST!tmFonteTitulo.Value) & """"
                            Else
                                glbSQL = glbSQL & ", tmFonteTitulo = 0"
                            End If

                            If Trim(RST!tmFonteCabecalho1.Value) <> "" Then
                                glbSQL = glbSQL & ", tmFonteCabecalho1 =""" & supDuplicaAspas(RST!tmFonteCabecalho1.Value) & """"
                            Else
                                glbSQL = glbSQL & ", tmFonteCabecalho1 = 0"
                            End If

                            If Trim(RST!tmFonteCabecalho2.Value) <> "" Then
                                glbSQL = glbSQL & ", tmFonteCabecalho2 =""" & supDuplicaAspas(RST!tmFonteCabecalho2.Value) & """"
                            Else
                                glbSQL = glbSQL & ", tmFonteCabecalho2 = 0"
                            End If

                            If Trim(RST!tmFonteDados.Value) <> "" Then
                                glbSQL = glbSQL & ", tmFonteDados =""" & supDuplicaAspas(RST!tmFonteDados.Value) & """"
                            Else
                                glbSQL = glbSQL & ", tmFonteDados = 0"
                            End If

                            If Trim(RST!dsCaminhoFigura.Value) <> "" Then
                                glbSQL = glbSQL & ", dsCaminhoFigura =""" & supDuplicaAspas(RST!dsCaminhoFigura.Value) & """"
                            Else
                                glbSQL = glbSQL & ", dsCaminhoFigura = """ & supDuplicaAspas(" ") & """"
                            End If

                            If Trim(RST!dsTextoFinal.Value) <> "" Then
                                glbSQL = glbSQL & ", dsTextoFinal =""" & supDuplicaAspas(RST!dsTextoFinal.Value) & """"
                            Else
                                glbSQL = glbSQL & ", dsTextoFinal = """ & supDuplicaAspas(" ") & """"
                            End If

                            ' Flag, figure-size and figure-position columns are appended only when
                            ' the saved value is non-blank. A blank value leaves the column as the
                            ' refresh set it.
                            If Trim(RST!inImprimeRodape.Value) <> "" Then
                                glbSQL = glbSQL & ", inImprimeRodape =" & supConverteNumeroFormatoAmericano(TrataNulo(RST!inImprimeRodape.Value, "V"))
                            End If

                            If Trim(RST!insaidacriptografada.Value) <> "" Then
                                glbSQL = glbSQL & ", inSaidaCriptografada =" & supConverteNumeroFormatoAmericano(TrataNulo(RST!insaidacriptografada.Value, "V"))
                            End If

                            If Trim(RST!vlAlturaFigura.Value) <> "" Then
                                glbSQL = glbSQL & ", vlAlturaFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(RST!vlAlturaFigura.Value, "V"))
                            End If

                            If Trim(RST!vlComprimentoFigura.Value) <> "" Then
                                glbSQL = glbSQL & ", vlComprimentoFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(RST!vlComprimentoFigura.Value, "V"))
                            End If

                            If Trim(RST!vlCoordenadaXFigura.Value) <> "" Then
                                glbSQL = glbSQL & ", vlCoordenadaXFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(RST!vlCoordenadaXFigura.Value, "V"))
                            End If

                            If Trim(RST!vlCoordenadaYFigura.Value) <> "" Then
                                glbSQL = glbSQL & ", vlCoordenadaYFigura =" & supConverteNumeroFormatoAmericano(TrataNulo(RST!vlCoordenadaYFigura.Value, "V"))
                            End If

                            If Trim(RST!inImpressaoGrade.Value) <> "" Then
                                glbSQL = glbSQL & ", inImpressaoGrade =""" & supDuplicaAspas(RST!inImpressaoGrade.Value) & """"
                            Else
                                glbSQL = glbSQL & ", inImpressaoGrade = """ & supDuplicaAspas(" ") & """"
                            End If

                            If Trim(RST!inUsaTrueGrid.Value) <> "" Then
                                glbSQL = glbSQL & ", inUsaTrueGrid =""" & supDuplicaAspas(RST!inUsaTrueGrid.Value) & """"
                            Else
                                glbSQL = glbSQL & ", inUsaTrueGrid = """ & supDuplicaAspas(" ") & """"
                            End If

                            If Trim(RST!inSaidaPadrao.Value) <> "" Then
                                ' Where IsNull picks a fallback, the default differs by column:
                                ' inSaidaPadrao falls back to 2, nrCopias to 1, inImprimePanoFundo
                                ' to -1 and the other columns to 0.
                                glbSQL = glbSQL & ", inSaidaPadrao =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!inSaidaPadrao.Value), 2, RST!inSaidaPadrao.Value))
                            End If

                            If Trim(RST!dsNomeArquivo.Value) <> "" Then
                                glbSQL = glbSQL & ", dsNomeArquivo =""" & supDuplicaAspas(RST!dsNomeArquivo.Value) & """"
                            Else
                                glbSQL = glbSQL & ", dsNomeArquivo = """ & supDuplicaAspas(" ") & """"
                            End If

                            If Trim(RST!inAcentuacao.Value) <> "" Then
                                glbSQL = glbSQL & ", inAcentuacao =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!inAcentuacao.Value), 0, RST!inAcentuacao.Value))
                            End If

                            If Trim(RST!nrCopias.Value) <> "" Then
                                glbSQL = glbSQL & ", nrCopias =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!nrCopias.Value), 1, RST!nrCopias.Value))
                            End If

                            If Trim(RST!vlMargemEsquerda.Value) <> "" Then
                                glbSQL = glbSQL & ", vlMargemEsquerda =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!vlMargemEsquerda.Value), 0, RST!vlMargemEsquerda.Value))
                            End If

                            If Trim(RST!vlMargemSuperior.Value) <> "" Then
                                glbSQL = glbSQL & ", vlMargemSuperior =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!vlMargemSuperior.Value), 0, RST!vlMargemSuperior.Value))
                            End If

                            If Trim(RST!inImprimePanoFundo.Value) <> "" Then
                                glbSQL = glbSQL & ", inImprimePanoFundo =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!inImprimePanoFundo.Value), -1, RST!inImprimePanoFundo.Value))
                            End If

                            If Trim(RST!inOrientacao.Value) <> "" Then
                                glbSQL = glbSQL & ", inOrientacao =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!inOrientacao.Value), 0, RST!inOrientacao.Value))
                            End If

                            If Trim(RST!inUtilizaAssinatura.Value) <> "" Then
                                glbSQL = glbSQL & ", inUtilizaAssinatura =" & supConverteNumeroFormatoAmericano(If(IsNull(RST!inUtilizaAssinatura.Value), 0, RST!inUtilizaAssinatura.Value))
                            End If

                            'campos numéricos obrigatórios
                            glbSQL = glbSQL & ", nrLinhasPagina =" & RST!nrLinhasPagina.Value
                            ' The required numeric columns are appended unconditionally and
                            ' without quotes or number conversion. Each saved row must therefore
                            ' hold a value in all seven for the statement to be well formed.
                            glbSQL = glbSQL & ", inAlinhamentoTitulo =" & RST!inAlinhamentoTitulo.Value
                            glbSQL = glbSQL & ", nrLinhasAposTitulo =" & RST!nrLinhasAposTitulo.Value
                            glbSQL = glbSQL & ", inAlinhamentoCabecalho1 =" & RST!inAlinhamentoCabecalho1.Value
                            glbSQL = glbSQL & ", nrLinhasAposCabecalho1 =" & RST!nrLinhasAposCabecalho1.Value
                            glbSQL = glbSQL & ", inAlinhamentoCabecalho2 =" & RST!inAlinhamentoCabecalho2.Value
                            glbSQL = glbSQL & ", nrLinhasAposCabecalho2 =" & RST!nrLinhasAposCabecalho2.Value

                            ' The WHERE clause ties each update to the saved row's report code, so
                            ' only reports present in the work table have their settings restored.
                            glbSQL = glbSQL & " where cdRelatorio =" & RST!cdRelatorio.Value
                            If Not supCreateRecordset(glbSQL, 0,
                                              glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot,
                                              glbPlataforma) Then
                                ' On the first failed update the recordset is closed and the whole
                                ' transaction, including the refresh, is undone. The jump skips
                                ' the commit but still reaches the cleanup that drops the work
                                ' table.
                                RST.Close()
                                supRollback()
                                GoTo ExcluiWork
                            End If
                        End If
                        RST.MoveNext()
                    End While
                    RST.Close()
                    ' The commit is reached only after every saved row has been written back
                    ' successfully.
                    supCommitTrans()
                Else
                    supRollback()
                End If
            End If

ExcluiWork:
            ' This point is reached after a commit, after either rollback and from the jump above.
            ' The drop passes the option &H80 and its result is ignored, so a failed drop does not
            ' stop the routine.
            glbSQL = "Drop Table " & lorNomeWork
            If Not supCreateRecordset(glbSQL, &H80, glbDatabase,
                                      glbDataBaseODBC, TipoRecordset.dbOpenSnapshot,
                                      glbPlataforma) Then
            End If
            ' This is the last progress step. When the refresh fails, the middle step is skipped,
            ' so the sub-progress ends at two of three.
            parMostraProcessamento.IncrementSubProcess()
        End If
    End Sub
End Module
