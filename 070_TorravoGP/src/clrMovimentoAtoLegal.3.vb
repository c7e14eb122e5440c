' Loads the current record of the snpWorkFilter recordset into the class's grid arrays by adding
' one column to glfMovimento, its two validity-date arrays and ArrayAnterior. Each of rows 1 to 31
' of glfMovimento is one field of that column. Codes in the record become text through
' BuscaDescricao, and when a legal-document type is set, two more queries read the document and
' the movement's own description. The caller must position snpWorkFilter before each call, and all
' four arrays must grow together so that one upper bound names the same column in each.
Imports VB = Microsoft.VisualBasic
Imports Torravo.Comum

Imports SUControls
Imports System.Math
Imports VBLibrary
Imports SULibrary

Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Works on whatever record snpWorkFilter points to and returns nothing; its results are the
    ''' new last columns plus the shared fields it overwrites, such as glfNomePessoa,
    ''' glfDsDocumentoLegal and glbItemSelect.
    ''' </summary>
    Private Sub CarregaGrid()
        Dim wSql As String
        Dim wRetorno As String

        ' ReDim Preserve can only resize the last dimension, so each grid entry is a column and
        ' the 31 field slots are the first index. Afterwards UBound6 of dimension 2 names the new
        ' entry: with columns 0 to 4 it becomes 5, and every later write goes to column 5.
        ReDim Preserve glfMovimento(31, VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
        ReDim Preserve glfDtInicioValidade(VB6ArrayMethods.UBound6(glfDtInicioValidade, 1) + 1)
        ReDim Preserve glfDtFimValidade(VB6ArrayMethods.UBound6(glfDtFimValidade, 1) + 1)
        ReDim Preserve ArrayAnterior(31, VB6ArrayMethods.UBound6(ArrayAnterior, 2) + 1)

        'Populando a coleção
        glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("cdMatricula").Value
        glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("Sqcontrato").Value

        'Movimento
        'Definindo o Nome da Pessoa
        glfcdMatricula = snpWorkFilter("cdMatricula").Value
        ' glfcdMatricula is kept in a field because the Afastamento branch passes it to
        ' VerificaCedido.
        glfNomePessoa = ProcuraPessoa(glfcdMatricula)

        glfMovimento(3, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfNomePessoa    'Nome da Pessoa
        glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("cdAtoPessoal").Value  'Ato Pessoal
        glbItemSelect = BuscaDescricao("AtoPessoal", glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2)), "CdAtoPessoal", "DsAtoPessoal", "")
        ' Row 5 holds the act description cut to 20 characters, while row 27 stores the same
        ' lookup without truncation.
        glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2)) = Mid(glbItemSelect, 1, 20)  'Ato Pessoal Descrição

        'Mostrando codigo  do tipo de efetividade
        If IsNull(snpWorkFilter("cdtipoEfetividade").Value) Then
            ' A null type becomes 0, so the Val test below skips the lookup and row 7 stays unset.
            glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)) = 0
        Else
            glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("cdtipoEfetividade").Value
        End If

        'Mostrando descrição do tipo de efetividade
        If Val(glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2))) > 0 Then
            ' Row 7 is the upper-cased abbreviation, then " / ", then the description, both read
            ' from TipoEfetividade by the code in row 6.
            glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2)) = UCase(BuscaDescricao("TipoEfetividade", glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)), "cdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2)), "cdTipoEfetividade", "dsTipoEfetividade", "")
        End If

        ' The raw start date goes to glfDtInicioValidade at the same column, and row 8 gets it as
        ' dd/mm/yyyy text for display.
        glfDtInicioValidade(VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("dtInicioValidade").Value
        glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(snpWorkFilter("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0)

        ' Row 9 is written only for a positive occurrence number. With 0 or a non-numeric value,
        ' the new column keeps its default there.
        If Val(snpWorkFilter("nrOcorrencia").Value) > 0 Then
            glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("nrOcorrencia").Value 'Pensão Alimenticia Valores
        End If

        glfMovimento(29, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("NrDias").Value  'Numero de Dias
        glfMovimento(30, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("inApuracaoINSS").Value 'Apuração Ocorrencia INSS
        glfMovimento(31, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("nrOcorrenciaINSS").Value ' Número Ocorrencia INSS

        ' Unlike the start date, the end date is stored as formatted text in both glfDtFimValidade
        ' and row 10. Both stay unset when the value is null or not a date.
        If VB6Methods.IsDate6(snpWorkFilter("DtFinalValidade").Value) Then
            glfDtFimValidade(VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(snpWorkFilter("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
            glfMovimento(10, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(snpWorkFilter("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0)
        End If

        ' Null type, year and number become 0, 0 and "0". A type of 0 then selects the final
        ' branch, which takes the description from snpWorkFilter instead of querying
        ' DocumentoLegal.
        If IsNull(snpWorkFilter("cdTipoDocumentoLegal").Value) Then   'Tipo de Documento Legal
            glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2)) = 0
        Else
            glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("cdTipoDocumentoLegal").Value   'Tipo de Documento Legal
        End If
        If Val(glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2))) > 0 Then
            glfMovimento(12, VB6ArrayMethods.UBound6(glfMovimento, 2)) = BuscaDescricao("TipoDocumentoLegal", snpWorkFilter("cdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")   'Tipo de Documento descrição 
        End If

        'Verificando se o ano do Documento e o Numero do Documento esta nulo
        If IsNull(snpWorkFilter("dtAnoDocumentoLegal").Value) Then   'Ano do Documento Legal
            glfMovimento(13, VB6ArrayMethods.UBound6(glfMovimento, 2)) = 0
        Else
            glfMovimento(13, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("dtAnoDocumentoLegal").Value   'Ano do  Documento Legal
        End If

        If IsNull(snpWorkFilter("nrDocumentoLegal").Value) Then   'código Documento Legal
            glfMovimento(14, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "0"
        Else
            glfMovimento(14, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("nrDocumentoLegal").Value   'código Documento Legal
        End If

        If Val(glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2))) > 0 Then

            ' Type and year are spliced in as bare values. The number is text placed between
            ' double quotes after passing through supDuplicaAspas, and it is compared with LIKE.
            wSql = "SELECT * " & vbNewLine & _
                   "  FROM DocumentoLegal " & vbNewLine & _
                   " WHERE CdTipoDocumentoLegal = " & snpWorkFilter("cdTipoDocumentoLegal").Value & " " & vbNewLine & _
                   "   AND DtAnoDocumentoLegal  = " & snpWorkFilter("dtAnoDocumentoLegal").Value & "" & vbNewLine & _
                   "   AND NrDocumentoLegal     LIKE " & Chr(34) & supDuplicaAspas(snpWorkFilter("nrDocumentoLegal").Value) & Chr(34)
            ' If the query cannot be opened, the mouse pointer is reset and the method leaves at
            ' once. The new column keeps only the fields set so far, and nothing is copied into
            ' ArrayAnterior.
            If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpw2) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' With no matching document, rows 16 to 21 and 26 of the new column stay unset. snpw2
            ' is still closed below.
            If Not snpw2.EOF Then

                ' Reads the movement's own description and fundamentação code by its full key. The
                ' date is written as a #mm/dd/yyyy# literal, month first, unlike the day-first
                ' text used for display.
                wSql = "SELECT cdFundamentacaoLegal, dsMovimentoAtolegal " & vbNewLine & _
                       "  FROM MovimentoAtoLegal" & vbNewLine & _
                       " WHERE cdMatricula        = " & snpWorkFilter("cdMatricula").Value & vbNewLine & _
                       "   AND sqContrato         = " & snpWorkFilter("Sqcontrato").Value & vbNewLine & _
                       "   AND dtInicioValidade   =#" & VB6Methods.Format6(snpWorkFilter("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                       "   AND cdTipoMovimentoAto = " & snpWorkFilter("cdTipoMovimentoAto").Value & vbNewLine & _
                       "   AND sqMovimento        = " & snpWorkFilter("sqMovimento").Value

                ' On failure the method ends here with the column partly filled, as at the earlier
                ' exit.
                If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub

                ' Row 26 takes the movement's own fundamentação only when the movement has a
                ' non-null description. Otherwise glfDsMovimentoAtoLegal is emptied, so the
                ' comparison below treats it as blank.
                If Not snpWork.EOF Then
                    If Not IsNull(snpWork("dsMovimentoAtolegal").Value) Then
                        glfDsMovimentoAtoLegal = snpWork("dsMovimentoAtolegal").Value
                        glfMovimento(26, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWork("CdFundamentacaoLegal").Value
                    Else
                        glfDsMovimentoAtoLegal = ""
                    End If
                Else
                    glfDsMovimentoAtoLegal = ""
                End If
                snpWork.Close()
                glfDsDocumentoLegal = snpw2("DsDocumentoLegal").Value
                ' Chooses row 16 from the two descriptions. Both non-blank and equal gives the
                ' document text and the document's fundamentação in row 26. Both non-blank but
                ' different keeps the movement text and its row 26. If only one is non-blank, that
                ' one is used. If both are blank, the empty movement text is used with the
                ' document's fundamentação. E.g. movement "A" and document "B" give "A"; movement
                ' "" and document "B" give "B", and row 26 is not taken from the document.
                If Trim(glfDsDocumentoLegal) <> "" And Trim(glfDsMovimentoAtoLegal) <> "" Then
                    If glfDsDocumentoLegal = glfDsMovimentoAtoLegal Then
                        glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpw2("DsDocumentoLegal").Value   'Descrição da Movimentação
                        glfMovimento(26, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpw2("CdFundamentacaoLegal").Value   'Fundamentação Legal
                    Else
                        glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfDsMovimentoAtoLegal  'DsMovimentoAtoLegal
                    End If
                Else
                    If Trim(glfDsMovimentoAtoLegal) <> "" Then
                        glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfDsMovimentoAtoLegal  'DsMovimentoAtoLegal
                    Else
                        If Trim(glfDsDocumentoLegal) <> "" Then
                            glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfDsDocumentoLegal  'DsDocumentoLegal
                        Else
                            glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfDsMovimentoAtoLegal  'DsMovimentoAtoLegal
                            glfMovimento(26, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpw2("CdFundamentacaoLegal").Value   'Fundamentação Legal
                        End If
                    End If
                End If

                ' Emission and publication dates are shown as dd/mm/yyyy text in rows 17 and 18.
                glfMovimento(17, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(snpw2("DtEmissao").Value, "dd/mm/yyyy", 0, 0)  'Data de Emissão do Documento Legal

                glfMovimento(18, VB6ArrayMethods.UBound6(glfMovimento, 2)) = VB6Methods.Format6(snpw2("dtPublicacao").Value, "dd/mm/yyyy", 0, 0)  'Data Publicação no Diário Oficial 

                glbItemSelect = ""
                ' Row 20 is "code-description" for the publication type, cut to 20 characters.
                ' E.g. code 12 keeps "12-" plus only the first 17 description characters.
                glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2("CdTipoPublicacao").Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                glfMovimento(20, VB6ArrayMethods.UBound6(glfMovimento, 2)) = Mid(snpw2("CdTipoPublicacao").Value & "-" & glbItemSelect, 1, 20)  'Tipo de Publicação
                ' Row 21 joins the official year and number as "year/number".
                glfMovimento(21, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpw2("DtAnoOficial").Value & "/" & snpw2("NrOficial").Value  'Numero Diário Oficial
            End If
            snpw2.Close()
        Else
            ' Without a document type, the description and fundamentação come straight from the
            ' record. Row 26 stays unset when the code is null, while row 16 takes the description
            ' even when it is null.
            glfMovimento(16, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("dsMovimentoAtolegal").Value   'Descrição da Movimentação
            If Not IsNull(snpWorkFilter("CdFundamentacaoLegal").Value) Then
                glfMovimento(26, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("CdFundamentacaoLegal").Value  'Fundamentação Legal
            End If
        End If

        glfMovimento(15, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("cdTipoMovimentoAto").Value  'Tipo Movimento Ato Legal
        ' Row 27 repeats the act lookup of row 5 but keeps the full text.
        glfMovimento(27, VB6ArrayMethods.UBound6(glfMovimento, 2)) = BuscaDescricao("AtoPessoal", snpWorkFilter("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")

        'Pensão Alimenticia
        If snpWorkFilter("cdTipoMovimentoAto").Value = 6 Then
            If Trim(snpWorkFilter("cdReferencia").Value) <> "" Then
                'Verificando qual é a verba de desconto
                glbItemSelect = snpWorkFilter("cdReferencia").Value & "-" & BuscaDescricao("Verba", snpWorkFilter("cdReferencia").Value, "cdVerba", "DsVerba", "")
                glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = Mid("VERBA: " & glbItemSelect, 1, 100)
            End If
        End If

        'Cedência
        If snpWorkFilter("cdTipoMovimentoAto").Value = 3 Then
            If Trim(snpWorkFilter("cdReferencia").Value) <> "" Then
                'Verificando qual é o cargo e função 
                glbItemSelect = snpWorkFilter("cdReferencia").Value
                glfAux = supRetiraRetorno
                glfAux2 = glbItemSelect
                glbItemSelect = BuscaDescricao("Cargo", glfAux, "cdCargo", "dsCargo", "")
                wRetorno = BuscaFuncaoCargo(glfAux, glfAux2)
                glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = Mid("CARGO = " & glfAux & "-" & LCase(glbItemSelect) & ", " & " FUNÇÃO: " & LCase(glfAux2 & "-" & wRetorno), 1, 100)
            End If
        End If

        'Afastamento 
        If snpWorkFilter("cdTipoMovimentoAto").Value = 5 Then

            ' These shared fields are zeroed for every type-5 record so that values from an
            ' earlier record or branch do not carry over. The cedido branch reads glfAux3 and
            ' glfAux4, which are not assigned between here and there.
            glfAux = 0
            glfAux3 = 0
            glfAux4 = 0
            glfAux5 = 0


            ' VerificaCedido takes the contract from the text of mskSqContrato rather than from
            ' the record, and the end date after TrataNulo with "S". Only the answer "Sim" selects
            ' the cedido text.
            glbItemSelect = VerificaCedido(glfcdMatricula, Val(mskSqContrato.Text), snpWorkFilter("dtInicioValidade").Value, TrataNulo(snpWorkFilter("DtFinalValidade").Value, "S"))
            If glbItemSelect <> "Sim" Then
                ' When not cedido, a non-blank reference gives "AFASTADO: ". The MotivoAfastamento
                ' code-description follows only when the code is above 0, so a reference of 0
                ' leaves just the prefix.
                If Trim(snpWorkFilter("cdReferencia").Value) <> "" Then
                    glfAux = snpWorkFilter("cdReferencia").Value
                    glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "AFASTADO: "
                    If glfAux > 0 Then
                        glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux, "CdAfastamento", "DsAfastamento", "")
                        glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) & glfAux & "-" & Trim(LCase(glbItemSelect))
                    End If
                End If
            Else
                If Trim(snpWorkFilter("cdReferencia").Value) <> "" Then
                    glfAux5 = snpWorkFilter("cdReferencia").Value   'Aqui é o afastamento
                    ' glfAux3 picks "CEDIDO PARA: " when it is 0 and "CEDIDO DE " otherwise. The
                    ' EntidadeExterna name is appended only when glfAux4 > 0, and the afastamento
                    ' code and description from the reference only when glfAux5 > 0.
                    If glfAux3 = 0 Then 'Cedido para
                        glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "CEDIDO PARA: "
                    Else
                        glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = "CEDIDO DE "
                    End If
                    If glfAux4 > 0 Then
                        glbItemSelect = BuscaDescricao("EntidadeExterna", glfAux4, "cdEntidade", "NaEntidade", "")
                        glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) & glfAux4 & "-" & LCase(glbItemSelect) & "."
                    End If
                    If glfAux5 > 0 Then
                        glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux5, "CdAfastamento", "DsAfastamento", "")
                        glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) = glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2)) & " CD.AFAST.:" & glfAux5 & "-" & Trim(LCase(glbItemSelect))
                    End If
                End If
            End If
        End If

        ' Rows 23 and 24 keep the record's raw sequence number and reference, with no null
        ' handling.
        glfMovimento(23, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("sqMovimento").Value  'sqMovimento
        glfMovimento(24, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("cdReferencia").Value 'cdReferencia  

        '############# Observação
        If IsNull(snpWorkFilter("DsObservacao").Value) Then
            ' A null observation becomes an empty string, so row 25 always holds text.
            glfMovimento(25, VB6ArrayMethods.UBound6(glfMovimento, 2)) = ""
        Else
            glfMovimento(25, VB6ArrayMethods.UBound6(glfMovimento, 2)) = snpWorkFilter("DsObservacao").Value
        End If

        ' ArrayAnterior's new column gets a copy of rows 1 to 14, 21 to 24 and 29 to 31; rows 15
        ' to 20 and 25 to 28 stay unset there. Each side uses its own array's upper bound, so the
        ' copy lands in the matching column only because both arrays grew by one at the top of the
        ' method.
        ArrayAnterior(1, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(1, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(2, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(2, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(3, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(3, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(4, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(4, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(5, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(5, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(6, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(6, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(7, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(7, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(8, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(8, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(9, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(9, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(10, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(10, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(11, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(11, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(12, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(12, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(13, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(13, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(14, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(14, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(21, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(21, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(22, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(22, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(23, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(23, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(24, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(24, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(29, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(29, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(30, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(30, VB6ArrayMethods.UBound6(glfMovimento, 2))
        ArrayAnterior(31, VB6ArrayMethods.UBound6(ArrayAnterior, 2)) = glfMovimento(31, VB6ArrayMethods.UBound6(glfMovimento, 2))


    End Sub

End Class
