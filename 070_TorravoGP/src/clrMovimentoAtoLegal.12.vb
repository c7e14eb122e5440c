' Loads every MovimentoAtoLegal row for the current matricula and contract into the grid buffer
' glfMovimento and shows it in trgMovimento. Each record becomes one column of the second
' dimension, holding up to 31 fields, and descriptions for codes are resolved through
' BuscaDescricao. The arrays glfDtInicioValidade and glfDtFimValidade run in parallel with
' glfMovimento, and ArrayAnterior receives a copy of most fields. When a legal document is linked,
' its own table supplies the text, dates and publication data. After loading, IncluiNovaLinha is
' called, the grid is sized and positioned, and the Grava and Exclui buttons are enabled according
' to the permission checks.
Imports sulibrary.modSULIB
Imports sulibrary.modSUGRID
Imports SULibrary
Imports VBLibrary
Imports GP.Comum
Imports SUControls
Partial Public Class clrMovimentoAtoLegal
    Inherits SUControlador

    ''' <summary>
    ''' Slot 0 of every array is left unused: each record grows the arrays by one before filling, so
    ''' with three records the data sits in indexes 1 to 3 and UBound(glfMovimento, 2) = 3.
    ''' </summary>
    Private Sub FuncionarioEspecifico()
        Dim SnpW As DAORecordSet, SqlAux As String

        ' The ReDims discard anything loaded earlier, so calling this again reloads from scratch
        ' and leaves an upper bound of 0.
        ReDim glfMovimento(31, 0)
        ReDim glfDtInicioValidade(0)
        ReDim glfDtFimValidade(0)
        ReDim Me.ArrayAnterior(31, 0)

        ' The ORDER BY groups the rows by movement type and then by start date, which fixes the
        ' order of the grid lines.
        SqlAux = "SELECT * " & _
                 "  FROM MovimentoAtoLegal " & _
                 " WHERE cdMatricula = " & (glfcdMatricula) & " " & _
                 "   AND sqContrato  = " & Val(mskSqContrato.Text) & vbNewLine & _
                 " ORDER BY cdTipoMovimentoAto, dtInicioValidade, " & _
                 "CdTipoEfetividade, cdReferencia, sqMovimento, CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, DtFinalValidade"

        ' The query text is kept in glfSqlLeitura before SqlAux is reused for the lookup queries
        ' below.
        glfSqlLeitura = SqlAux
        ' If the main query fails, nothing else runs: the arrays stay reset, and the grid and
        ' buttons are not touched.
        If supCreateRecordset(SqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpW) Then
            ' glfInFilter ends True only when the query returned at least one row.
            glfInFilter = False
            If Not SnpW.EOF Then
                glfInFilter = True
            End If
            If Not SnpW.EOF Then
                While Not SnpW.EOF
                    ' All four arrays grow together, so UBound(glfMovimento, 2) is the index of
                    ' the current record in each of them.
                    ReDim Preserve glfMovimento(31, UBound(glfMovimento, 2) + 1)

                    ReDim Preserve glfDtInicioValidade(UBound(glfDtInicioValidade) + 1)
                    ReDim Preserve glfDtFimValidade(UBound(glfDtFimValidade) + 1)
                    ReDim Preserve Me.ArrayAnterior(31, UBound(Me.ArrayAnterior, 2) + 1)

                    glfMovimento(1, UBound(glfMovimento, 2)) = SnpW("cdMatricula").Value
                    glfMovimento(2, UBound(glfMovimento, 2)) = SnpW("Sqcontrato").Value
                    ' glfcdMatricula is overwritten with the row's own value and then used to look
                    ' up the name in column 3.
                    glfcdMatricula = SnpW("cdMatricula").Value
                    glfNomePessoa = ProcuraPessoa(glfcdMatricula)
                    glfMovimento(3, UBound(glfMovimento, 2)) = glfNomePessoa

                    glfMovimento(4, UBound(glfMovimento, 2)) = SnpW("cdAtoPessoal").Value
                    glbItemSelect = BuscaDescricao("AtoPessoal", glfMovimento(4, UBound(glfMovimento, 2)), "CdAtoPessoal", "DsAtoPessoal", "")
                    ' Mid keeps at most the first 20 characters of the act description.
                    glfMovimento(5, UBound(glfMovimento, 2)) = Mid(glbItemSelect, 1, 20)
                    ' A null effectiveness type becomes 0, and column 7 is filled only when the
                    ' type is positive.
                    glfMovimento(6, UBound(glfMovimento, 2)) = If(IsNull(SnpW("cdtipoEfetividade").Value) = True, 0, SnpW("cdtipoEfetividade").Value)
                    If Val(glfMovimento(6, UBound(glfMovimento, 2))) > 0 Then
                        ' Column 7 combines the upper-cased abbreviation and the description, for
                        ' example "ABC / description".
                        glfMovimento(7, UBound(glfMovimento, 2)) = UCase$(BuscaDescricao("TipoEfetividade", glfMovimento(6, UBound(glfMovimento, 2)), "cdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(6, UBound(glfMovimento, 2)), "cdTipoEfetividade", "dsTipoEfetividade", "")
                    End If

                    ' The raw start date goes to glfDtInicioValidade, while column 8 holds the
                    ' same date formatted as day/month/year text.
                    glfDtInicioValidade(UBound(glfMovimento, 2)) = SnpW("dtInicioValidade").Value
                    glfMovimento(8, UBound(glfMovimento, 2)) = VB6Methods.Format6(SnpW("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)

                    ' The occurrence number is stored only when it is positive, so column 9 stays
                    ' empty otherwise.
                    If Val(SnpW("nrOcorrencia").Value) > 0 Then
                        glfMovimento(9, UBound(glfMovimento, 2)) = SnpW("nrOcorrencia").Value
                    End If

                    glfMovimento(29, UBound(glfMovimento, 2)) = TrataNulo(SnpW("NrDias").Value, "V")
                    glfMovimento(30, UBound(glfMovimento, 2)) = SnpW("inApuracaoINSS").Value
                    glfMovimento(31, UBound(glfMovimento, 2)) = SnpW("nrOcorrenciaINSS").Value
                    ' Column 10 and glfDtFimValidade are set only when the end date is a valid
                    ' date, so open-ended records leave both empty.
                    If VB6Methods.IsDate6(SnpW("DtFinalValidade").Value) Then
                        glfDtFimValidade(UBound(glfMovimento, 2)) = VB6Methods.Format6(SnpW("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                        glfMovimento(10, UBound(glfMovimento, 2)) = VB6Methods.Format6(SnpW("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
                    End If
                    ' Null document type or year becomes 0 and a null number becomes "0", so the
                    ' Val tests below treat records without a document as type 0.
                    glfMovimento(11, UBound(glfMovimento, 2)) = If(IsNull(SnpW("cdTipoDocumentoLegal").Value) = True, 0, SnpW("cdTipoDocumentoLegal").Value)
                    If Val(glfMovimento(11, UBound(glfMovimento, 2))) > 0 Then
                        glfMovimento(12, UBound(glfMovimento, 2)) = BuscaDescricao("TipoDocumentoLegal", SnpW("cdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                    End If
                    glfMovimento(13, UBound(glfMovimento, 2)) = If(IsNull(SnpW("dtAnoDocumentoLegal").Value) = True, 0, SnpW("dtAnoDocumentoLegal").Value)
                    glfMovimento(14, UBound(glfMovimento, 2)) = If(IsNull(SnpW("nrDocumentoLegal").Value) = True, "0", SnpW("nrDocumentoLegal").Value)
                    ' A positive document type selects the document branch, and type 0 takes the
                    ' Else branch, which reads the text straight from the movement row.
                    If Val(glfMovimento(11, UBound(glfMovimento, 2))) > 0 Then
                        ' The document number is wrapped in double quotes after supDuplicaAspas
                        ' doubles any embedded quotes.
                        SqlAux = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & SnpW("cdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & SnpW("dtAnoDocumentoLegal").Value & " AND NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(SnpW("nrDocumentoLegal").Value) & Chr(34)
                        ' A failed document query restores the mouse pointer and leaves the whole
                        ' Sub, so the remaining records, the grid sizing and the button updates
                        ' are all skipped.
                        If Not supCreateRecordset(SqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpW2) Then
                            VB6Methods.Screen6.MousePointer = 0
                            Exit Sub
                        End If

                        If Not SnpW2.EOF Then
                            ' This re-reads the description and legal basis of the same movement
                            ' by its key, using a #-delimited, month-first date literal for the
                            ' start date.
                            SqlAux = "SELECT cdFundamentacaoLegal, dsMovimentoAtolegal " & _
                                     "  FROM MovimentoAtoLegal" & _
                                     " WHERE cdMatricula        = " & SnpW("cdMatricula").Value & "" & _
                                     "   AND sqContrato         = " & SnpW("Sqcontrato").Value & "" & _
                                     "   AND dtInicioValidade   =#" & VB6Methods.Format6(SnpW("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#" & _
                                     "   AND cdTipoMovimentoAto = " & SnpW("cdTipoMovimentoAto").Value & "" & _
                                     "   AND sqMovimento        = " & SnpW("sqMovimento").Value

                            ' If this query fails, control jumps to BuscaDados, which skips
                            ' columns 16 to 21 for this record.
                            If Not supCreateRecordset(SqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                                GoTo BuscaDados
                            End If

                            If Not snpWork.EOF Then
                                If Not IsNull(snpWork("dsMovimentoAtolegal").Value) Then
                                    ' Column 26 takes the movement's legal basis only when the
                                    ' movement has a description, and the choice below may replace
                                    ' it.
                                    glfDsMovimentoAtoLegal = snpWork("dsMovimentoAtolegal").Value
                                    glfMovimento(26, UBound(glfMovimento, 2)) = snpWork("CdFundamentacaoLegal").Value
                                Else
                                    glfDsMovimentoAtoLegal = ""
                                End If
                            Else
                                glfDsMovimentoAtoLegal = ""
                            End If

                            snpWork.Close()
                            glfDsDocumentoLegal = SnpW2("DsDocumentoLegal").Value

                            ' Column 16 is chosen as follows. When both texts exist and are equal,
                            ' it takes the document text and the document's legal basis. When they
                            ' differ, or only the movement text exists, it takes the movement
                            ' text. When only the document text exists, it takes that. When
                            ' neither exists, it takes the empty movement text together with the
                            ' document's legal basis.
                            If Trim$(glfDsDocumentoLegal) <> "" And Trim$(glfDsMovimentoAtoLegal) <> "" Then
                                If glfDsDocumentoLegal = glfDsMovimentoAtoLegal Then
                                    glfMovimento(16, UBound(glfMovimento, 2)) = SnpW2("DsDocumentoLegal").Value
                                    glfMovimento(26, UBound(glfMovimento, 2)) = SnpW2("CdFundamentacaoLegal").Value
                                Else
                                    glfMovimento(16, UBound(glfMovimento, 2)) = glfDsMovimentoAtoLegal
                                End If
                            ElseIf Trim$(glfDsMovimentoAtoLegal) <> "" Then
                                glfMovimento(16, UBound(glfMovimento, 2)) = glfDsMovimentoAtoLegal
                            Else
                                If Trim$(glfDsDocumentoLegal) <> "" Then
                                    glfMovimento(16, UBound(glfMovimento, 2)) = glfDsDocumentoLegal
                                Else
                                    glfMovimento(16, UBound(glfMovimento, 2)) = glfDsMovimentoAtoLegal
                                    glfMovimento(26, UBound(glfMovimento, 2)) = SnpW2("CdFundamentacaoLegal").Value
                                End If
                            End If

                            ' Issue and publication dates of the document are formatted as
                            ' day/month/year.
                            glfMovimento(17, UBound(glfMovimento, 2)) = VB6Methods.Format6(SnpW2("DtEmissao").Value, "dd/mm/yyyy", 0, 0)
                            glfMovimento(18, UBound(glfMovimento, 2)) = VB6Methods.Format6(SnpW2("dtPublicacao").Value, "dd/mm/yyyy", 0, 0)

                            glbItemSelect = ""
                            glbItemSelect = BuscaDescricao("TipoPublicacao", SnpW2("CdTipoPublicacao").Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                            ' Column 20 is "code-description", cut to 20 characters, and column 21
                            ' is "year/number" of the official record.
                            glfMovimento(20, UBound(glfMovimento, 2)) = Mid(SnpW2("CdTipoPublicacao").Value & "-" & glbItemSelect, 1, 20)
                            glfMovimento(21, UBound(glfMovimento, 2)) = SnpW2("DtAnoOficial").Value & "/" & SnpW2("NrOficial").Value
                        End If
                        SnpW2.Close()
                    Else
                        ' Without a document, the text comes straight from the movement row, and
                        ' the legal basis is copied only when it is not null.
                        glfMovimento(16, UBound(glfMovimento, 2)) = SnpW("dsMovimentoAtolegal").Value
                        If Not IsNull(SnpW("CdFundamentacaoLegal").Value) Then
                            glfMovimento(26, UBound(glfMovimento, 2)) = SnpW("CdFundamentacaoLegal").Value
                        End If
                    End If

' This label is reached after either branch above, and also by the GoTo when the movement re-read
' fails.
BuscaDados:
                    glfMovimento(15, UBound(glfMovimento, 2)) = SnpW("cdTipoMovimentoAto").Value
                    glfMovimento(27, UBound(glfMovimento, 2)) = BuscaDescricao("AtoPessoal", SnpW("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")

                    'VERBA
                    If SnpW("cdTipoMovimentoAto").Value = 6 Then
                        ' Type 6 fills column 22 with "VERBA: code-description", cut to 100
                        ' characters, only when a reference code is present.
                        If Trim(SnpW("cdReferencia").Value) <> "" Then
                            glbItemSelect = SnpW("cdReferencia").Value & "-" & BuscaDescricao("Verba", SnpW("cdReferencia").Value, "cdVerba", "DsVerba", "")
                            glfMovimento(22, UBound(glfMovimento, 2)) = Mid("VERBA: " & glbItemSelect, 1, 100)
                        End If
                    End If

                    'CARGO
                    If SnpW("cdTipoMovimentoAto").Value = 3 Then
                        If Trim(SnpW("cdReferencia").Value) <> "" Then
                            ' glfAux2 keeps the raw reference before glbItemSelect is reused for
                            ' the cargo description, and it is passed together with glfAux to
                            ' BuscaFuncaoCargo.
                            glbItemSelect = SnpW("cdReferencia").Value
                            glfAux = supRetiraRetorno()
                            glfAux2 = glbItemSelect
                            glbItemSelect = BuscaDescricao("Cargo", glfAux, "cdCargo", "dsCargo", "")
                            SqlAux = BuscaFuncaoCargo(glfAux, glfAux2)
                            ' Column 22 combines the cargo code and description with the function
                            ' code and text, all lower-cased and cut to 100 characters.
                            glfMovimento(22, UBound(glfMovimento, 2)) = Mid("CARGO = " & glfAux & "-" & LCase$(glbItemSelect) & ",  FUNÇÃO: " & LCase(glfAux2 & "-" & SqlAux), 1, 100)
                        End If
                    End If

                    If SnpW("cdTipoMovimentoAto").Value = 5 Then
                        ' The helper fields are zeroed for each type 5 record before
                        ' VerificaCedido runs, and the comment on glfAux3 gives its meaning.
                        glfAux = 0
                        glfAux3 = 0 '0=CEDIDO PARA '1=CEDIDO DE
                        glfAux4 = 0
                        glfAux5 = 0
                        ' A null end date goes through TrataNulo with "S" before the
                        ' VerificaCedido check, and the returned "Sim" selects the ceded text
                        ' instead of the absence text.
                        glbItemSelect = VerificaCedido(glfcdMatricula, Val(Me.mskSqContrato.Text), SnpW("dtInicioValidade").Value, TrataNulo(SnpW("DtFinalValidade").Value, "S"))
                        If glbItemSelect = "Sim" Then
                            If Trim(SnpW("cdReferencia").Value) <> "" Then
                                ' In the ceded case, the reference code is read as an absence
                                ' reason and appended only when positive.
                                glfAux5 = SnpW("cdReferencia").Value
                                glfMovimento(22, UBound(glfMovimento, 2)) = If(glfAux3 = 0, "CEDIDO PARA: ", "CEDIDO DE ")
                                ' The entity part is appended only when glfAux4 is positive.
                                If glfAux4 > 0 Then
                                    glbItemSelect = BuscaDescricao("EntidadeExterna", glfAux4, "cdEntidade", "NaEntidade", "")
                                    glfMovimento(22, UBound(glfMovimento, 2)) = glfMovimento(22, UBound(glfMovimento, 2)) & glfAux4 & "-" & LCase(glbItemSelect) & "."
                                End If
                                If glfAux5 > 0 Then
                                    glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux5, "CdAfastamento", "DsAfastamento", "")
                                    glfMovimento(22, UBound(glfMovimento, 2)) = glfMovimento(22, UBound(glfMovimento, 2)) & " CD.AFAST.:" & glfAux5 & "-" & Trim(LCase(glbItemSelect))
                                End If
                            End If
                        Else
                            If Trim(SnpW("cdReferencia").Value) <> "" Then
                                ' In the absence case, column 22 starts with "AFASTADO: " and
                                ' gains "code-description" only when the reference is positive.
                                glfAux = SnpW("cdReferencia").Value
                                glfMovimento(22, UBound(glfMovimento, 2)) = "AFASTADO: "
                                If glfAux > 0 Then
                                    glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux, "CdAfastamento", "DsAfastamento", "")
                                    glfMovimento(22, UBound(glfMovimento, 2)) = glfMovimento(22, UBound(glfMovimento, 2)) & glfAux & "-" & Trim(LCase(glbItemSelect))
                                End If
                            End If
                        End If
                    End If

                    glfMovimento(23, UBound(glfMovimento, 2)) = SnpW("sqMovimento").Value
                    glfMovimento(24, UBound(glfMovimento, 2)) = SnpW("cdReferencia").Value
                    ' A null observation becomes an empty string.
                    glfMovimento(25, UBound(glfMovimento, 2)) = If(IsNull(SnpW("DsObservacao").Value), "", SnpW("DsObservacao").Value)

                    ' ArrayAnterior receives columns 1 to 14, 21 to 24 and 29 to 31 of the current
                    ' record. Columns 15 to 20 and 25 to 28 are not copied.
                    Me.ArrayAnterior(1, UBound(Me.ArrayAnterior, 2)) = glfMovimento(1, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(2, UBound(Me.ArrayAnterior, 2)) = glfMovimento(2, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(3, UBound(Me.ArrayAnterior, 2)) = glfMovimento(3, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(4, UBound(Me.ArrayAnterior, 2)) = glfMovimento(4, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(5, UBound(Me.ArrayAnterior, 2)) = glfMovimento(5, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(6, UBound(Me.ArrayAnterior, 2)) = glfMovimento(6, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(7, UBound(Me.ArrayAnterior, 2)) = glfMovimento(7, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(8, UBound(Me.ArrayAnterior, 2)) = glfMovimento(8, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(9, UBound(Me.ArrayAnterior, 2)) = glfMovimento(9, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(10, UBound(Me.ArrayAnterior, 2)) = glfMovimento(10, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(11, UBound(Me.ArrayAnterior, 2)) = glfMovimento(11, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(12, UBound(Me.ArrayAnterior, 2)) = glfMovimento(12, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(13, UBound(Me.ArrayAnterior, 2)) = glfMovimento(13, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(14, UBound(Me.ArrayAnterior, 2)) = glfMovimento(14, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(21, UBound(Me.ArrayAnterior, 2)) = glfMovimento(21, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(22, UBound(Me.ArrayAnterior, 2)) = glfMovimento(22, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(23, UBound(Me.ArrayAnterior, 2)) = glfMovimento(23, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(24, UBound(Me.ArrayAnterior, 2)) = glfMovimento(24, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(29, UBound(Me.ArrayAnterior, 2)) = glfMovimento(29, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(30, UBound(Me.ArrayAnterior, 2)) = glfMovimento(30, UBound(glfMovimento, 2))
                    Me.ArrayAnterior(31, UBound(Me.ArrayAnterior, 2)) = glfMovimento(31, UBound(glfMovimento, 2))

                    SnpW.MoveNext()
                End While
            End If

            ' This runs even when the query returned no rows, and the grid row count is taken from
            ' glfMovimento after IncluiNovaLinha has run.
            Call IncluiNovaLinha()
            trgMovimento.Rows = UBound(glfMovimento, 2)

            ' The grid is positioned on its last line only when the array holds more than slot 0.
            If UBound(glfMovimento, 2) > 0 Then
                supTGPosicionaUltimaLinha(trgMovimento)
            End If
            ' DoEvents lets pending UI messages run before the button states are set from the
            ' form's save and delete permission checks.
            VB6Methods.DoEvents6()
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        End If
    End Sub
End Class
