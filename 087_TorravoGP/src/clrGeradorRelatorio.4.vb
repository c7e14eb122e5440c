' Loads the header, detail and footer layouts of one report format into ArrayCabecalho,
' ArrayDetalhe and ArrayRodape from the GeradorCampo rows of record types 1, 2 and 3 for the
' format code in mskCdFormatacao and the current glbTipoFormatacao. Each row becomes one element,
' completed with table, column and type data from ProcuraCampoBaseDadosGerador or, for
' variable-table fields, from the row itself, and is then passed to HabilitaSnapshot. Line gaps
' are filled with "Brancos" filler elements, and more fillers are appended when nrRegCabecalho,
' nrRegDetalhe or nrRegRodape goes past the last loaded line. The three loads are nested, so a
' section loads only when the previous query opened. After the footer, footer accumulators are
' linked to detail elements and detail formulas are split into ArrayFormulaGerador entries, while
' class fields such as locXml, locTemQuebraCabecalho, ArrayFlagCampos and the glf 611 values are
' set along the way.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

    ''' <summary>
    ''' Callers must set mskCdFormatacao, mskDtAte, glbTipoFormatacao and the nrRegCabecalho,
    ''' nrRegDetalhe and nrRegRodape counts first, because every query, every trailing fill and
    ''' every date computation below reads them directly. The three layout arrays and
    ''' ArrayQuebraCampo are rebuilt from scratch on every call, so whatever a previous call loaded
    ''' is dropped.
    ''' </summary>
    Private Sub CarregaArray()
        ' One recordset variable serves all three queries in turn; each section closes it before
        ' the next query reopens it.
        Dim Snapshot As DAORecordset
        ' Holds the last line number loaded in the current section and drives both the gap filling
        ' and the trailing fill. Each section resets it to -1 only when its query returns rows; an
        ' empty section keeps the value left by the previous section (or 0 on the first), and the
        ' trailing fill for that section counts from there.
        Dim nrLinhaTotal As Integer

        ' ReDim to 0 leaves one default element at index 0. Every append below uses UBound + 1, so
        ' loaded elements start at index 1, while the loops at the end that start from 0 also
        ' visit this default element.
        ReDim ArrayCabecalho(0)
        ReDim ArrayDetalhe(0)
        ReDim ArrayRodape(0)
        ' Only the header load appends to ArrayQuebraCampo, so after this call it holds the header
        ' break fields and nothing from the detail or footer.
        ReDim ArrayQuebraCampo(0)
        ' Key passed to most ProcuraCampoBaseDadosGerador lookups. It is declared Short, so any
        ' text foreign key assigned to it is converted to a number.
        Dim chaveestrangeira As Short
        ' Holds the part of a detail formula that is still unparsed while the loop at the end cuts
        ' it into fixed-width pieces.
        Dim vldsFormula As String = ""

        ' Turns off any active error handler. A failed query, a failed conversion or a failed Mid
        ' call therefore propagates to the caller, leaving the arrays in whatever partial state
        ' they reached.
        On Error GoTo 0

        ' Cleared here so the header load below decides the flag on its own; it becomes True only
        ' when a header element meets the break condition.
        locTemQuebraCabecalho = 0

        ' Called before any HabilitaSnapshot call below, so every HabilitaSnapshot call in this
        ' load happens after it.
        limpaSnapShot()

        glbSQL = "SELECT * FROM GeradorCampo "
        ' Val keeps only the leading number of the text box: "12" gives 12, "12a" gives 12 and an
        ' empty box gives 0, so only a number is placed into the SQL text.
        glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
        glbSQL = glbSQL & " AND cdTipoFormatacao = " & glbTipoFormatacao
        glbSQL = glbSQL & " AND cdTipoRegistro = 1"
        ' Sorting by line and then column matters. The gap check below compares each row's nrLinha
        ' with the previous one and assumes the line numbers never go down.
        glbSQL = glbSQL & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrLinha, nrColuna, nrSequencia"
        ' The detail and footer loads sit inside this If, so when the header query cannot be
        ' opened, the method returns with only the reset arrays and nothing else is loaded.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cliente, glbPlataforma, Snapshot) Then
            If Not Snapshot.EOF Then
                nrLinhaTotal = -1
                Do While Not Snapshot.EOF
                    ' A row with cdCampo 580 in any of the three sections sets ArrayFlagCampos(1).
                    ' This method only ever sets the flag and never clears it.
                    If Snapshot.fields.Item("cdCampo").value = 580 Then
                        ArrayFlagCampos(1) = True
                    End If
                    If Snapshot.fields.Item("nrLinha").value > nrLinhaTotal + 1 Then
                        For x = nrLinhaTotal + 1 To Snapshot.fields.Item("nrLinha").value - 1
                            ReDim Preserve ArrayCabecalho(UBound(ArrayCabecalho) + 1)
                            ArrayCabecalho(UBound(ArrayCabecalho)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                            ArrayCabecalho(UBound(ArrayCabecalho)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrSequenciaTipoRegistro = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrSequencia = 0
                            ' Each filler takes cdCampo 9004 and the name "Brancos", width 1,
                            ' column 2 and a mask of one space. Its dsFormula "& # " trims to "&
                            ' #", so the formula parser at the end skips it.
                            ArrayCabecalho(UBound(ArrayCabecalho)).cdCampo = 9004
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrLinha = x
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrColuna = 2
                            ArrayCabecalho(UBound(ArrayCabecalho)).dsCampo = "Brancos"
                            ArrayCabecalho(UBound(ArrayCabecalho)).dsMascaraCampo = " "
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrTamanhoCampo = 1
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrRepeticoes = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).inRepeteRegistro = "N"
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrCampoAcumulador = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrSeqCampoAcumulador = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).vlConteudo = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula = "& # "
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrClassificacao = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).tpClassificacao = 0
                            ' Fillers get fixed table, database and type values, so no
                            ' ProcuraCampoBaseDadosGerador lookup and no HabilitaSnapshot call is
                            ' made for them.
                            ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela = "CampoBaseDadosGerador"
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrChaveEstrangeira = " "
                            ArrayCabecalho(UBound(ArrayCabecalho)).NmBanco = "GPG"
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrDecimaisCampo = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).tpCampo = "A"
                            ArrayCabecalho(UBound(ArrayCabecalho)).nmCampo = "Brancos"
                            ArrayCabecalho(UBound(ArrayCabecalho)).dsCamposql = " "
                            ArrayCabecalho(UBound(ArrayCabecalho)).dsArgumento = " "
                            ArrayCabecalho(UBound(ArrayCabecalho)).inAlinhamento = "E"
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrIndice = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).cdVerba = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrTabelaVariavel = 0
                            ArrayCabecalho(UBound(ArrayCabecalho)).nrCampoFormula = 0
                        Next x
                    End If
                    ' The last-line marker is updated before the element is appended, so the next
                    ' row's gap check compares against this row's line.
                    nrLinhaTotal = Snapshot.fields.Item("nrLinha").value
                    ReDim Preserve ArrayCabecalho(UBound(ArrayCabecalho) + 1)
                    ' IIf replaces Null columns with defaults: 0 for numbers, one space for texts,
                    ' "N" for inRepeteRegistro, "E" for alignment and "& # " for the formula.
                    ' Columns read directly, such as cdFormatacao, nrLinha, nrColuna and
                    ' nrTamanhoCampo, get no default and are expected to hold values.
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrTabelaVariavel = IIf(IsNull(Snapshot.fields.Item("nrTabelaVariavel").value), 0, Snapshot.fields.Item("nrTabelaVariavel").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrCampoFormula = IIf(IsNull(Snapshot.fields.Item("nrCampoFormula").value), 0, Snapshot.fields.Item("nrCampoFormula").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrSequenciaTipoRegistro = Snapshot.fields.Item("nrSequenciaTipoRegistro").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrSequencia = Snapshot.fields.Item("nrSequencia").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdCampo = Snapshot.fields.Item("cdCampo").value
                    ' A header row with cdCampo 9017 sets locXml. Like the 580 flag, this method
                    ' never clears it.
                    If Snapshot.fields.Item("cdCampo").value = 9017 Then
                        locXml = True
                    End If

                    ArrayCabecalho(UBound(ArrayCabecalho)).nrLinha = Snapshot.fields.Item("nrLinha").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrColuna = Snapshot.fields.Item("nrColuna").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsCampo = IIf(IsNull(Snapshot.fields.Item("dsCampo").value), " ", Snapshot.fields.Item("dsCampo").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsMascaraCampo = IIf(IsNull(Snapshot.fields.Item("dsMascaraCampo").value), " ", Snapshot.fields.Item("dsMascaraCampo").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrTamanhoCampo = Snapshot.fields.Item("nrTamanhoCampo").value
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrRepeticoes = IIf(IsNull(Snapshot.fields.Item("nrRepeticoes").value), 0, Snapshot.fields.Item("nrRepeticoes").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).inRepeteRegistro = IIf(IsNull(Snapshot.fields.Item("inRepeteRegistro").value), "N", Snapshot.fields.Item("inRepeteRegistro").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrCampoAcumulador").value), 0, Snapshot.fields.Item("nrCampoAcumulador").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrSeqCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrSeqCampoAcumulador").value), 0, Snapshot.fields.Item("nrSeqCampoAcumulador").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).vlConteudo = IIf(IsNull(Snapshot.fields.Item("vlConteudo").value), 0, Snapshot.fields.Item("vlConteudo").value)
                    ' A missing formula gets the same "& # " placeholder that fillers use, so it
                    ' is later treated as having no formula.
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula = IIf(IsNull(Snapshot.fields.Item("dsFormula").value), "& # ", Snapshot.fields.Item("dsFormula").value)
                    ' When the formula contains "]", it is split at its first "#": the trimmed
                    ' text after the "#" becomes dsFormulaComplemento, and dsFormula keeps
                    ' everything up to and including the "#". Example: "+ABC# *5]" gives the
                    ' complement "*5]" and the formula "+ABC#". With "]" but no "#", InStr returns
                    ' 0, so the complement is the whole trimmed text and the formula becomes
                    ' empty.
                    If InStr(ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula, "]") > 0 Then
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsFormulaComplemento = Trim(Mid(ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula, InStr(ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula, "#") + 1))
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula = Mid(ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula, 1, InStr(ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula, "#"))
                    Else
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsFormulaComplemento = ""
                    End If
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrClassificacao = IIf(IsNull(Snapshot.fields.Item("nrClassificacao").value), 0, Snapshot.fields.Item("nrClassificacao").value)
                    ArrayCabecalho(UBound(ArrayCabecalho)).tpClassificacao = IIf(IsNull(Snapshot.fields.Item("tpClassificacao").value), 0, Snapshot.fields.Item("tpClassificacao").value)
                    ' The test reads nmTabela on the element just appended. When it reads
                    ' "Logica", the element's own foreign key becomes the lookup key and replaces
                    ' nmTabela and nrChaveEstrangeira. Otherwise the row's cdCampo is the key, so
                    ' later lookups use the same code as the nmTabela lookup.
                    If ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela = "Logica" Then
                        chaveestrangeira = ArrayCabecalho(UBound(ArrayCabecalho)).nrChaveEstrangeira
                        ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmTabela")
                        ArrayCabecalho(UBound(ArrayCabecalho)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(chaveestrangeira, "cdChaveEstrangeira")
                    Else
                        chaveestrangeira = Snapshot.fields.Item("cdCampo").value
                    End If
                    ' Elements tied to a variable table skip the lookups and take their metadata
                    ' from the GeradorCampo row itself. nmTabela becomes "CadastroVariavel" and
                    ' nmCampo is built from the field code, so cdCampo 12 gives "campo12".
                    If ArrayCabecalho(UBound(ArrayCabecalho)).nrTabelaVariavel > 0 Then
                        ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela = "CadastroVariavel"
                        ArrayCabecalho(UBound(ArrayCabecalho)).nrChaveEstrangeira = "0"
                        ArrayCabecalho(UBound(ArrayCabecalho)).NmBanco = "GP"
                        ArrayCabecalho(UBound(ArrayCabecalho)).nrDecimaisCampo = Snapshot.fields.Item("nrDecimaisCampo").value
                        ArrayCabecalho(UBound(ArrayCabecalho)).tpCampo = Snapshot.fields.Item("tpCampo").value
                        ArrayCabecalho(UBound(ArrayCabecalho)).nmCampo = "campo" & Snapshot.fields.Item("cdCampo").value
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsCamposql = ""
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsArgumento = ""
                    Else
                        ' nmTabela and the foreign key are looked up by cdCampo, and the rest by
                        ' chaveestrangeira. In the header, nrDecimaisCampo is also looked up by
                        ' cdCampo, whereas the detail and footer use chaveestrangeira. Val turns
                        ' the decimals text into a number, and an empty result gives 0.
                        ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "nmTabela")
                        ArrayCabecalho(UBound(ArrayCabecalho)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "cdChaveEstrangeira")
                        ArrayCabecalho(UBound(ArrayCabecalho)).NmBanco = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmBanco")
                        ArrayCabecalho(UBound(ArrayCabecalho)).nrDecimaisCampo = Val(ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "nrDecimais"))
                        ArrayCabecalho(UBound(ArrayCabecalho)).tpCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "tpCampo")
                        ArrayCabecalho(UBound(ArrayCabecalho)).nmCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmCampo")
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsCamposql = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsCamposSql")
                        ArrayCabecalho(UBound(ArrayCabecalho)).dsArgumento = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsArgumento")
                    End If
                    ' This runs after the table resolution, so it does not depend on which branch
                    ' was taken above.
                    ArrayCabecalho(UBound(ArrayCabecalho)).inAlinhamento = IIf(IsNull(Snapshot.fields.Item("inAlinhamento").value), "E", Snapshot.fields.Item("inAlinhamento").value)

                    ' A header element becomes a break field only after nmTabela has its final
                    ' value. It must name a table other than "Verba" and have a classification
                    ' number above 0. All three conditions are evaluated, because And does not
                    ' short-circuit.
                    If ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela <> "" And
                        ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela <> "Verba" And
                        ArrayCabecalho(UBound(ArrayCabecalho)).nrClassificacao > 0 Then
                        locTemQuebraCabecalho = True
                        Dim totalQuebra As Integer
                        ' Break entries are appended at UBound + 1, so index 0 of ArrayQuebraCampo
                        ' stays a default entry, as in the layout arrays.
                        totalQuebra = UBound(ArrayQuebraCampo) + 1
                        ReDim Preserve ArrayQuebraCampo(totalQuebra)
                        ' campo1 joins table name and column name. campo3 is "c", then the header
                        ' index, the table name and the field code, cut to 30 characters. Example:
                        ' index 3, table "Tab" and cdCampo 12 give "c3Tab12". The index makes
                        ' campo3 unique even when the same field appears twice.
                        ArrayQuebraCampo(totalQuebra).campo1 = ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela & ArrayCabecalho(UBound(ArrayCabecalho)).nmCampo
                        ArrayQuebraCampo(totalQuebra).campo2 = ""
                        ArrayQuebraCampo(totalQuebra).campo3 = Mid("c" & CStr(UBound(ArrayCabecalho)) & ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela & ArrayCabecalho(UBound(ArrayCabecalho)).cdCampo, 1, 30)
                    End If
                    ' Starts at 0 for header elements; only detail and footer elements get
                    ' nrIndice set, by the accumulator linking at the end.
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrIndice = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdVerba = IIf(IsNull(Snapshot.fields.Item("cdVerba").value), 0, Snapshot.fields.Item("cdVerba").value)
                    ' HabilitaSnapshot gets the final table name, so it must stay after the Logica
                    ' and variable-table resolution. Gap and trailing fillers are never passed to
                    ' it.
                    HabilitaSnapshot(ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela, ArrayCabecalho(UBound(ArrayCabecalho)).nrTabelaVariavel, dadosSelecaoFuncionario)
                    Snapshot.movenext()
                Loop
            End If
            ' Closed before the same variable is reopened for the detail query.
            Snapshot.Close()
            If nrRegCabecalho > nrLinhaTotal + 1 Then
                For x = nrLinhaTotal + 1 To nrRegCabecalho - 1
                    ReDim Preserve ArrayCabecalho(UBound(ArrayCabecalho) + 1)
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdFormatacao = mskCdFormatacao.Text
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdTipoRegistro = 1
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrSequenciaTipoRegistro = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrSequencia = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdCampo = 9004
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrLinha = x
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrColuna = 1
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsCampo = "Brancos"
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsMascaraCampo = " "
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrTamanhoCampo = 1
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrRepeticoes = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).inRepeteRegistro = "N"
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrCampoAcumulador = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrSeqCampoAcumulador = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).vlConteudo = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsFormula = "& # "
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrClassificacao = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).tpClassificacao = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).nmTabela = "CampoBaseDadosGerador"
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrChaveEstrangeira = " "
                    ArrayCabecalho(UBound(ArrayCabecalho)).NmBanco = "GPG"
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrDecimaisCampo = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).tpCampo = "A"
                    ArrayCabecalho(UBound(ArrayCabecalho)).nmCampo = "Brancos"
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsCamposql = " "
                    ArrayCabecalho(UBound(ArrayCabecalho)).dsArgumento = " "
                    ArrayCabecalho(UBound(ArrayCabecalho)).inAlinhamento = "E"
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrIndice = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).cdVerba = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrTabelaVariavel = 0
                    ArrayCabecalho(UBound(ArrayCabecalho)).nrCampoFormula = 0
                Next x
            End If
            ' carga do detalhe
            '---------------------
            glbSQL = "SELECT * FROM GeradorCampo "
            ' The detail query differs from the header one only in record type 2. It runs only
            ' when the header query opened.
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao
            glbSQL = glbSQL & " AND   cdTipoRegistro = 2"
            glbSQL = glbSQL & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrLinha, nrColuna, nrSequencia"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cliente, glbPlataforma, Snapshot) Then
                If Not Snapshot.EOF Then
                    ' Resets the line marker for the detail section, again only when rows exist.
                    nrLinhaTotal = -1
                    Do While Not Snapshot.EOF
                        If Snapshot.fields.Item("cdCampo").value = 580 Then
                            ArrayFlagCampos(1) = True
                        End If
                        ' Same gap filling as the header, into ArrayDetalhe, with fillers of the
                        ' row's own format and record type.
                        If Snapshot.fields.Item("nrLinha").value > nrLinhaTotal + 1 Then
                            For x = nrLinhaTotal + 1 To Snapshot.fields.Item("nrLinha").value - 1
                                ReDim Preserve ArrayDetalhe(UBound(ArrayDetalhe) + 1)
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrSequenciaTipoRegistro = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrSequencia = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdCampo = 9004
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrLinha = x
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrColuna = 2
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsCampo = "Brancos"
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsMascaraCampo = " "
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrTamanhoCampo = 1
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrRepeticoes = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).inRepeteRegistro = "N"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoAcumulador = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrSeqCampoAcumulador = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).vlConteudo = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = "& # "
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrClassificacao = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).tpClassificacao = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "CampoBaseDadosGerador"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = " "
                                ArrayDetalhe(UBound(ArrayDetalhe)).NmBanco = "GPG"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrDecimaisCampo = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = "A"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmCampo = "Brancos"
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsCamposql = " "
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsArgumento = " "
                                ArrayDetalhe(UBound(ArrayDetalhe)).inAlinhamento = "E"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrIndice = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdVerba = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoFormula = 0
                            Next x
                        End If
                        ' The marker keeps the row's own nrLinha even when the row repeats below.
                        ' The gap check for the next row therefore counts from the first repeated
                        ' line, not from the last.
                        nrLinhaTotal = Snapshot.fields.Item("nrLinha").value

                        If Snapshot.fields.Item("nrRepeticoes").value > 0 Then
                            For Y = 0 To Snapshot.fields.Item("nrRepeticoes").value - 1
                                ReDim Preserve ArrayDetalhe(UBound(ArrayDetalhe) + 1)
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel = IIf(IsNull(Snapshot.fields.Item("nrTabelaVariavel").value), 0, Snapshot.fields.Item("nrTabelaVariavel").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoFormula = IIf(IsNull(Snapshot.fields.Item("nrCampoFormula").value), 0, Snapshot.fields.Item("nrCampoFormula").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrSequenciaTipoRegistro = Snapshot.fields.Item("nrSequenciaTipoRegistro").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrSequencia = Snapshot.fields.Item("nrSequencia").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdCampo = Snapshot.fields.Item("cdCampo").value
                                ' Each copy moves down one line from the row's line by its
                                ' repetition number Y, starting at 0.
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrLinha = Snapshot.fields.Item("nrLinha").value + Y
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrColuna = Snapshot.fields.Item("nrColuna").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsCampo = IIf(IsNull(Snapshot.fields.Item("dsCampo").value), " ", Snapshot.fields.Item("dsCampo").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsMascaraCampo = IIf(IsNull(Snapshot.fields.Item("dsMascaraCampo").value), " ", Snapshot.fields.Item("dsMascaraCampo").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrTamanhoCampo = Snapshot.fields.Item("nrTamanhoCampo").value
                                ' In the copies, nrRepeticoes holds the copy's 1-based position
                                ' (1, 2, 3 for N = 3), not the row's total count.
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrRepeticoes = Y + 1
                                ArrayDetalhe(UBound(ArrayDetalhe)).inRepeteRegistro = IIf(IsNull(Snapshot.fields.Item("inRepeteRegistro").value), "N", Snapshot.fields.Item("inRepeteRegistro").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrCampoAcumulador").value), 0, Snapshot.fields.Item("nrCampoAcumulador").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrSeqCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrSeqCampoAcumulador").value), 0, Snapshot.fields.Item("nrSeqCampoAcumulador").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).vlConteudo = IIf(IsNull(Snapshot.fields.Item("vlConteudo").value), 0, Snapshot.fields.Item("vlConteudo").value)
                                ' Only the first copy keeps the row's formula. The others get "& #
                                ' ", so they have no complement and are skipped by the formula
                                ' parser, which keeps the formula from being counted more than
                                ' once.
                                If Y = 0 Then
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = IIf(IsNull(Snapshot.fields.Item("dsFormula").value), "& # ", Snapshot.fields.Item("dsFormula").value)
                                Else
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = "& # "
                                End If
                                If InStr(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, "]") > 0 Then
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsFormulaComplemento = Trim(Mid(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, InStr(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, "#") + 1))
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = Mid(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, 1, InStr(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, "#"))
                                Else
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsFormulaComplemento = ""
                                End If
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrClassificacao = IIf(IsNull(Snapshot.fields.Item("nrClassificacao").value), 0, Snapshot.fields.Item("nrClassificacao").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).tpClassificacao = IIf(IsNull(Snapshot.fields.Item("tpClassificacao").value), 0, Snapshot.fields.Item("tpClassificacao").value)
                                ' Same key choice as in the header: the element's own foreign key
                                ' when nmTabela reads "Logica", and the row's cdCampo otherwise.
                                If ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "Logica" Then
                                    chaveestrangeira = ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmTabela")
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(chaveestrangeira, "cdChaveEstrangeira")
                                Else
                                    chaveestrangeira = Snapshot.fields.Item("cdCampo").value
                                End If

                                ' Same variable-table handling as in the header, repeated for
                                ' every copy.
                                If ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel > 0 Then
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "CadastroVariavel"
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = "0"
                                    ArrayDetalhe(UBound(ArrayDetalhe)).NmBanco = "GP"
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nmCampo = "campo" & Snapshot.fields.Item("cdCampo").value
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nrDecimaisCampo = Snapshot.fields.Item("nrDecimaisCampo").value
                                    ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = Snapshot.fields.Item("tpCampo").value
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsCamposql = ""
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsArgumento = ""
                                Else
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "nmTabela")
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "cdChaveEstrangeira")
                                    ArrayDetalhe(UBound(ArrayDetalhe)).NmBanco = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmBanco")
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nmCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmCampo")
                                    ' In the detail, the decimals come from the chaveestrangeira
                                    ' lookup and not the cdCampo one.
                                    ArrayDetalhe(UBound(ArrayDetalhe)).nrDecimaisCampo = Val(ProcuraCampoBaseDadosGerador(chaveestrangeira, "nrDecimais"))
                                    ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "tpCampo")
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsCamposql = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsCamposSql")
                                    ArrayDetalhe(UBound(ArrayDetalhe)).dsArgumento = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsArgumento")
                                End If
                                ArrayDetalhe(UBound(ArrayDetalhe)).inAlinhamento = IIf(IsNull(Snapshot.fields.Item("inAlinhamento").value), "E", Snapshot.fields.Item("inAlinhamento").value)
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrIndice = 0
                                ArrayDetalhe(UBound(ArrayDetalhe)).cdVerba = IIf(IsNull(Snapshot.fields.Item("cdVerba").value), 0, Snapshot.fields.Item("cdVerba").value)
                            Next Y
                        Else
                            ' Rows without repetition produce one element, filled exactly like a
                            ' header element except that no break entry is created.
                            ReDim Preserve ArrayDetalhe(UBound(ArrayDetalhe) + 1)
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel = IIf(IsNull(Snapshot.fields.Item("nrTabelaVariavel").value), 0, Snapshot.fields.Item("nrTabelaVariavel").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoFormula = IIf(IsNull(Snapshot.fields.Item("nrCampoFormula").value), 0, Snapshot.fields.Item("nrCampoFormula").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrSequenciaTipoRegistro = Snapshot.fields.Item("nrSequenciaTipoRegistro").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrSequencia = Snapshot.fields.Item("nrSequencia").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).cdCampo = Snapshot.fields.Item("cdCampo").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrLinha = Snapshot.fields.Item("nrLinha").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrColuna = Snapshot.fields.Item("nrColuna").value
                            ArrayDetalhe(UBound(ArrayDetalhe)).dsCampo = IIf(IsNull(Snapshot.fields.Item("dsCampo").value), " ", Snapshot.fields.Item("dsCampo").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).dsMascaraCampo = IIf(IsNull(Snapshot.fields.Item("dsMascaraCampo").value), " ", Snapshot.fields.Item("dsMascaraCampo").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrTamanhoCampo = Snapshot.fields.Item("nrTamanhoCampo").value
                            ' For this path the stored count is 0, or the Null default of 0.
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrRepeticoes = IIf(IsNull(Snapshot.fields.Item("nrRepeticoes").value), 0, Snapshot.fields.Item("nrRepeticoes").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).inRepeteRegistro = IIf(IsNull(Snapshot.fields.Item("inRepeteRegistro").value), "N", Snapshot.fields.Item("inRepeteRegistro").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrCampoAcumulador").value), 0, Snapshot.fields.Item("nrCampoAcumulador").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrSeqCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrSeqCampoAcumulador").value), 0, Snapshot.fields.Item("nrSeqCampoAcumulador").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).vlConteudo = IIf(IsNull(Snapshot.fields.Item("vlConteudo").value), 0, Snapshot.fields.Item("vlConteudo").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = IIf(IsNull(Snapshot.fields.Item("dsFormula").value), "& # ", Snapshot.fields.Item("dsFormula").value)
                            If InStr(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, "]") > 0 Then
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsFormulaComplemento = Trim(Mid(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, InStr(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, "#") + 1))
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = Mid(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, 1, InStr(ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula, "#"))
                            Else
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsFormulaComplemento = ""
                            End If
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrClassificacao = IIf(IsNull(Snapshot.fields.Item("nrClassificacao").value), 0, Snapshot.fields.Item("nrClassificacao").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).tpClassificacao = IIf(IsNull(Snapshot.fields.Item("tpClassificacao").value), 0, Snapshot.fields.Item("tpClassificacao").value)
                            If ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "Logica" Then
                                chaveestrangeira = ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmTabela")
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(chaveestrangeira, "cdChaveEstrangeira")
                            Else
                                chaveestrangeira = Snapshot.fields.Item("cdCampo").value
                            End If
                            If ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel > 0 Then
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "CadastroVariavel"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = "0"
                                ArrayDetalhe(UBound(ArrayDetalhe)).NmBanco = "GP"
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmCampo = "campo" & Snapshot.fields.Item("cdCampo").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrDecimaisCampo = Snapshot.fields.Item("nrDecimaisCampo").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = Snapshot.fields.Item("tpCampo").value
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsCamposql = ""
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsArgumento = ""
                            Else
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "nmTabela")
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "cdChaveEstrangeira")
                                ArrayDetalhe(UBound(ArrayDetalhe)).NmBanco = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmBanco")
                                ArrayDetalhe(UBound(ArrayDetalhe)).nmCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmCampo")
                                ArrayDetalhe(UBound(ArrayDetalhe)).nrDecimaisCampo = Val(ProcuraCampoBaseDadosGerador(chaveestrangeira, "nrDecimais"))
                                ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "tpCampo")
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsCamposql = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsCamposSql")
                                ArrayDetalhe(UBound(ArrayDetalhe)).dsArgumento = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsArgumento")
                            End If
                            ArrayDetalhe(UBound(ArrayDetalhe)).inAlinhamento = IIf(IsNull(Snapshot.fields.Item("inAlinhamento").value), "E", Snapshot.fields.Item("inAlinhamento").value)
                            ArrayDetalhe(UBound(ArrayDetalhe)).nrIndice = 0
                            ArrayDetalhe(UBound(ArrayDetalhe)).cdVerba = IIf(IsNull(Snapshot.fields.Item("cdVerba").value), 0, Snapshot.fields.Item("cdVerba").value)
                        End If

                        ' Called once per recordset row, outside the repetition loop. For a
                        ' repeated row, only the last copy's table name and variable-table number
                        ' reach HabilitaSnapshot.
                        HabilitaSnapshot(ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela, ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel, dadosSelecaoFuncionario)
                        ' A row with cdCampo 9007 whose table resolved to an empty name is marked
                        ' "Somacampos" with numeric type "N". This runs after HabilitaSnapshot,
                        ' which therefore received the empty name, and for a repeated row only the
                        ' last copy is changed.
                        If Snapshot.fields.Item("cdCampo").value = 9007 AndAlso ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "" Then
                            ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "Somacampos"
                            ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = "N"
                        End If
                        Snapshot.movenext()
                    Loop
                End If
                ' Closed before the footer query reuses the variable.
                Snapshot.Close()
                ' preencher com brancos
                If nrRegDetalhe > nrLinhaTotal + 1 Then
                    ' Trailing detail fillers run up to nrRegDetalhe - 1 with record type 2. After
                    ' a repeated row, the marker is that row's first line, so the count starts
                    ' from there.
                    For x = nrLinhaTotal + 1 To nrRegDetalhe - 1
                        ReDim Preserve ArrayDetalhe(UBound(ArrayDetalhe) + 1)
                        ArrayDetalhe(UBound(ArrayDetalhe)).cdFormatacao = mskCdFormatacao.Text
                        ArrayDetalhe(UBound(ArrayDetalhe)).cdTipoRegistro = 2
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrSequenciaTipoRegistro = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrSequencia = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).cdCampo = 9004
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrLinha = x
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrColuna = 1
                        ArrayDetalhe(UBound(ArrayDetalhe)).dsCampo = "Brancos"
                        ArrayDetalhe(UBound(ArrayDetalhe)).dsMascaraCampo = " "
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrTamanhoCampo = 1
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrRepeticoes = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).inRepeteRegistro = "N"
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoAcumulador = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrSeqCampoAcumulador = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).vlConteudo = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).dsFormula = "& # "
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrClassificacao = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).tpClassificacao = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).nmTabela = "CampoBaseDadosGerador"
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrChaveEstrangeira = " "
                        ArrayDetalhe(UBound(ArrayDetalhe)).NmBanco = "GPG"
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrDecimaisCampo = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).tpCampo = "A"
                        ArrayDetalhe(UBound(ArrayDetalhe)).nmCampo = "Brancos"
                        ArrayDetalhe(UBound(ArrayDetalhe)).dsCamposql = " "
                        ArrayDetalhe(UBound(ArrayDetalhe)).dsArgumento = " "
                        ArrayDetalhe(UBound(ArrayDetalhe)).inAlinhamento = "E"
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrIndice = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).cdVerba = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrTabelaVariavel = 0
                        ArrayDetalhe(UBound(ArrayDetalhe)).nrCampoFormula = 0
                    Next x
                End If
                ' Runs once every detail element, fillers included, is in place and before the
                ' accumulator linking and formula parsing, which both work on positions in
                ' ArrayDetalhe. Whatever order it leaves is the order they see.
                ClassificaArrayDetalhe()
                ' Reset here and then incremented once for each footer element with
                ' nrCampoAcumulador above 0. The linking step below runs only if the count ends
                ' above 0.
                locNrocampoTotalizador = 0
                '---------------
                ' carga do rodape
                '----------------
                glbSQL = "SELECT * FROM GeradorCampo "
                ' The footer query uses record type 3 and runs only when the detail query opened.
                glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
                glbSQL = glbSQL & " AND cdTipoFormatacao = " & glbTipoFormatacao
                glbSQL = glbSQL & " AND cdTipoRegistro = 3"
                glbSQL = glbSQL & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrLinha, nrColuna, nrSequencia"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Cliente, glbPlataforma, Snapshot) Then
                    If Not Snapshot.EOF Then
                        nrLinhaTotal = -1
                        Do While Not Snapshot.EOF

                            If Snapshot.fields.Item("cdCampo").value = 580 Then
                                ArrayFlagCampos(1) = True
                            End If

                            ' A footer row with cdCampo 611 sets the 611 flag and clears the
                            ' stored payment date. It also records UBound + 1, the index the next
                            ' appended footer element will get, as glfIndiceVerba611_Totalizador.
                            If Snapshot.fields.Item("cdCampo").value = 611 Then
                                glfTemVerba611_Totalizador = True
                                glfIndiceVerba611_Totalizador = UBound(ArrayRodape) + 1
                                glfDataPagamento_Totalizador = ""
                            End If

                            ' Same gap filling as the other sections, into ArrayRodape.
                            If Snapshot.fields.Item("nrLinha").value > nrLinhaTotal + 1 Then
                                For x = nrLinhaTotal + 1 To Snapshot.fields.Item("nrLinha").value - 1
                                    ReDim Preserve ArrayRodape(UBound(ArrayRodape) + 1)
                                    ArrayRodape(UBound(ArrayRodape)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                                    ArrayRodape(UBound(ArrayRodape)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                                    ArrayRodape(UBound(ArrayRodape)).nrSequenciaTipoRegistro = 0
                                    ArrayRodape(UBound(ArrayRodape)).nrSequencia = 0
                                    ArrayRodape(UBound(ArrayRodape)).cdCampo = 9004
                                    ArrayRodape(UBound(ArrayRodape)).nrLinha = x
                                    ArrayRodape(UBound(ArrayRodape)).nrColuna = 2
                                    ArrayRodape(UBound(ArrayRodape)).dsCampo = "Brancos"
                                    ArrayRodape(UBound(ArrayRodape)).dsMascaraCampo = " "
                                    ArrayRodape(UBound(ArrayRodape)).nrTamanhoCampo = 1
                                    ArrayRodape(UBound(ArrayRodape)).nrRepeticoes = 0
                                    ArrayRodape(UBound(ArrayRodape)).inRepeteRegistro = "N"
                                    ArrayRodape(UBound(ArrayRodape)).nrCampoAcumulador = 0
                                    ArrayRodape(UBound(ArrayRodape)).nrSeqCampoAcumulador = 0
                                    ArrayRodape(UBound(ArrayRodape)).vlConteudo = 0
                                    ArrayRodape(UBound(ArrayRodape)).dsFormula = "& # "
                                    ArrayRodape(UBound(ArrayRodape)).nrClassificacao = 0
                                    ArrayRodape(UBound(ArrayRodape)).tpClassificacao = 0
                                    ArrayRodape(UBound(ArrayRodape)).nmTabela = "CampoBaseDadosGerador"
                                    ArrayRodape(UBound(ArrayRodape)).nrChaveEstrangeira = " "
                                    ArrayRodape(UBound(ArrayRodape)).NmBanco = "GPG"
                                    ArrayRodape(UBound(ArrayRodape)).nrDecimaisCampo = 0
                                    ArrayRodape(UBound(ArrayRodape)).tpCampo = "A"
                                    ArrayRodape(UBound(ArrayRodape)).nmCampo = "Brancos"
                                    ArrayRodape(UBound(ArrayRodape)).dsCamposql = " "
                                    ArrayRodape(UBound(ArrayRodape)).dsArgumento = " "
                                    ArrayRodape(UBound(ArrayRodape)).inAlinhamento = "E"
                                    ArrayRodape(UBound(ArrayRodape)).nrIndice = 0
                                    ArrayRodape(UBound(ArrayRodape)).cdVerba = 0
                                    ArrayRodape(UBound(ArrayRodape)).nrTabelaVariavel = 0
                                    ArrayRodape(UBound(ArrayRodape)).nrCampoFormula = 0
                                Next x
                            End If
                            ' The footer has no repetition expansion: every row gives one element
                            ' plus any gap fillers before it.
                            nrLinhaTotal = Snapshot.fields.Item("nrLinha").value
                            ReDim Preserve ArrayRodape(UBound(ArrayRodape) + 1)
                            ArrayRodape(UBound(ArrayRodape)).nrTabelaVariavel = IIf(IsNull(Snapshot.fields.Item("nrTabelaVariavel").value), 0, Snapshot.fields.Item("nrTabelaVariavel").value)
                            ArrayRodape(UBound(ArrayRodape)).nrCampoFormula = IIf(IsNull(Snapshot.fields.Item("nrCampoFormula").value), 0, Snapshot.fields.Item("nrCampoFormula").value)
                            ArrayRodape(UBound(ArrayRodape)).cdFormatacao = Snapshot.fields.Item("cdFormatacao").value
                            ArrayRodape(UBound(ArrayRodape)).cdTipoRegistro = Snapshot.fields.Item("cdTipoRegistro").value
                            ArrayRodape(UBound(ArrayRodape)).nrSequenciaTipoRegistro = Snapshot.fields.Item("nrSequenciaTipoRegistro").value
                            ArrayRodape(UBound(ArrayRodape)).nrSequencia = Snapshot.fields.Item("nrSequencia").value
                            ArrayRodape(UBound(ArrayRodape)).cdCampo = Snapshot.fields.Item("cdCampo").value
                            ArrayRodape(UBound(ArrayRodape)).nrLinha = Snapshot.fields.Item("nrLinha").value
                            ArrayRodape(UBound(ArrayRodape)).nrColuna = Snapshot.fields.Item("nrColuna").value
                            ArrayRodape(UBound(ArrayRodape)).dsCampo = IIf(IsNull(Snapshot.fields.Item("dsCampo").value), " ", Snapshot.fields.Item("dsCampo").value)
                            ArrayRodape(UBound(ArrayRodape)).dsMascaraCampo = IIf(IsNull(Snapshot.fields.Item("dsMascaraCampo").value), " ", Snapshot.fields.Item("dsMascaraCampo").value)
                            ArrayRodape(UBound(ArrayRodape)).nrTamanhoCampo = Snapshot.fields.Item("nrTamanhoCampo").value
                            ArrayRodape(UBound(ArrayRodape)).nrRepeticoes = IIf(IsNull(Snapshot.fields.Item("nrRepeticoes").value), 0, Snapshot.fields.Item("nrRepeticoes").value)
                            ArrayRodape(UBound(ArrayRodape)).nrCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrCampoAcumulador").value), 0, Snapshot.fields.Item("nrCampoAcumulador").value)
                            ArrayRodape(UBound(ArrayRodape)).nrSeqCampoAcumulador = IIf(IsNull(Snapshot.fields.Item("nrSeqCampoAcumulador").value), 0, Snapshot.fields.Item("nrSeqCampoAcumulador").value)
                            ArrayRodape(UBound(ArrayRodape)).vlConteudo = IIf(IsNull(Snapshot.fields.Item("vlConteudo").value), 0, Snapshot.fields.Item("vlConteudo").value)
                            ArrayRodape(UBound(ArrayRodape)).dsFormula = IIf(IsNull(Snapshot.fields.Item("dsFormula").value), "& # ", Snapshot.fields.Item("dsFormula").value)
                            ' Same split at the first "#" as in the header and detail when the
                            ' formula contains "]".
                            If InStr(ArrayRodape(UBound(ArrayRodape)).dsFormula, "]") > 0 Then
                                ArrayRodape(UBound(ArrayRodape)).dsFormulaComplemento = Trim(Mid(ArrayRodape(UBound(ArrayRodape)).dsFormula, InStr(ArrayRodape(UBound(ArrayRodape)).dsFormula, "#") + 1))
                                ArrayRodape(UBound(ArrayRodape)).dsFormula = Mid(ArrayRodape(UBound(ArrayRodape)).dsFormula, 1, InStr(ArrayRodape(UBound(ArrayRodape)).dsFormula, "#"))
                            Else
                                ArrayRodape(UBound(ArrayRodape)).dsFormulaComplemento = ""
                            End If
                            ArrayRodape(UBound(ArrayRodape)).nrClassificacao = IIf(IsNull(Snapshot.fields.Item("nrClassificacao").value), 0, Snapshot.fields.Item("nrClassificacao").value)
                            ArrayRodape(UBound(ArrayRodape)).tpClassificacao = IIf(IsNull(Snapshot.fields.Item("tpClassificacao").value), 0, Snapshot.fields.Item("tpClassificacao").value)
                            ' Same key choice as in the other two sections.
                            If ArrayRodape(UBound(ArrayRodape)).nmTabela = "Logica" Then
                                chaveestrangeira = ArrayRodape(UBound(ArrayRodape)).nrChaveEstrangeira
                                ArrayRodape(UBound(ArrayRodape)).nmTabela = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmTabela")
                                ArrayRodape(UBound(ArrayRodape)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(chaveestrangeira, "cdChaveEstrangeira")
                            Else
                                chaveestrangeira = Snapshot.fields.Item("cdCampo").value
                            End If
                            ' Same variable-table handling as in the other two sections.
                            If ArrayRodape(UBound(ArrayRodape)).nrTabelaVariavel > 0 Then
                                ArrayRodape(UBound(ArrayRodape)).nmTabela = "CadastroVariavel"
                                ArrayRodape(UBound(ArrayRodape)).nrChaveEstrangeira = "0"
                                ArrayRodape(UBound(ArrayRodape)).NmBanco = "GP"
                                ArrayRodape(UBound(ArrayRodape)).nmCampo = "campo" & Snapshot.fields.Item("cdCampo").value
                                ArrayRodape(UBound(ArrayRodape)).nrDecimaisCampo = Snapshot.fields.Item("nrDecimaisCampo").value
                                ArrayRodape(UBound(ArrayRodape)).tpCampo = Snapshot.fields.Item("tpCampo").value
                                ArrayRodape(UBound(ArrayRodape)).dsCamposql = ""
                                ArrayRodape(UBound(ArrayRodape)).dsArgumento = ""
                            Else
                                ArrayRodape(UBound(ArrayRodape)).nmTabela = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "nmTabela")
                                ArrayRodape(UBound(ArrayRodape)).nrChaveEstrangeira = ProcuraCampoBaseDadosGerador(Snapshot.fields.Item("cdCampo").value, "cdChaveEstrangeira")
                                ArrayRodape(UBound(ArrayRodape)).NmBanco = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmBanco")
                                ArrayRodape(UBound(ArrayRodape)).nmCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "nmCampo")
                                ' As in the detail, the decimals are looked up by
                                ' chaveestrangeira.
                                ArrayRodape(UBound(ArrayRodape)).nrDecimaisCampo = Val(ProcuraCampoBaseDadosGerador(chaveestrangeira, "nrDecimais"))
                                ArrayRodape(UBound(ArrayRodape)).tpCampo = ProcuraCampoBaseDadosGerador(chaveestrangeira, "tpCampo")
                                ArrayRodape(UBound(ArrayRodape)).dsCamposql = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsCamposSql")
                                ArrayRodape(UBound(ArrayRodape)).dsArgumento = ProcuraCampoBaseDadosGerador(chaveestrangeira, "dsArgumento")
                            End If
                            ArrayRodape(UBound(ArrayRodape)).inAlinhamento = IIf(IsNull(Snapshot.fields.Item("inAlinhamento").value), "E", Snapshot.fields.Item("inAlinhamento").value)
                            ' Counts the footer elements that accumulate a value, which decides
                            ' whether the linking step below runs.
                            If ArrayRodape(UBound(ArrayRodape)).nrCampoAcumulador > 0 Then
                                locNrocampoTotalizador += 1
                            End If
                            ArrayRodape(UBound(ArrayRodape)).nrIndice = 0
                            ArrayRodape(UBound(ArrayRodape)).cdVerba = IIf(IsNull(Snapshot.fields.Item("cdVerba").value), 0, Snapshot.fields.Item("cdVerba").value)
                            ' As elsewhere, HabilitaSnapshot gets the resolved table name; the
                            ' footer fillers are not passed to it.
                            HabilitaSnapshot(ArrayRodape(UBound(ArrayRodape)).nmTabela, ArrayRodape(UBound(ArrayRodape)).nrTabelaVariavel, dadosSelecaoFuncionario)
                            Snapshot.movenext()
                        Loop
                    End If
                    ' Last use of the recordset variable in this method.
                    Snapshot.Close()
                    ' preencher com brancos
                    If nrRegRodape > nrLinhaTotal + 1 Then
                        ' Trailing footer fillers run up to nrRegRodape - 1 with record type 3,
                        ' like the trailing fills of the other sections.
                        For x = nrLinhaTotal + 1 To nrRegRodape - 1
                            ReDim Preserve ArrayRodape(UBound(ArrayRodape) + 1)
                            ArrayRodape(UBound(ArrayRodape)).cdFormatacao = mskCdFormatacao.Text
                            ArrayRodape(UBound(ArrayRodape)).cdTipoRegistro = 3
                            ArrayRodape(UBound(ArrayRodape)).nrSequenciaTipoRegistro = 0
                            ArrayRodape(UBound(ArrayRodape)).nrSequencia = 0
                            ArrayRodape(UBound(ArrayRodape)).cdCampo = 9004
                            ArrayRodape(UBound(ArrayRodape)).nrLinha = x
                            ArrayRodape(UBound(ArrayRodape)).nrColuna = 1
                            ArrayRodape(UBound(ArrayRodape)).dsCampo = "Brancos"
                            ArrayRodape(UBound(ArrayRodape)).dsMascaraCampo = " "
                            ArrayRodape(UBound(ArrayRodape)).nrTamanhoCampo = 1
                            ArrayRodape(UBound(ArrayRodape)).nrRepeticoes = 0
                            ArrayRodape(UBound(ArrayRodape)).inRepeteRegistro = "N"
                            ArrayRodape(UBound(ArrayRodape)).nrCampoAcumulador = 0
                            ArrayRodape(UBound(ArrayRodape)).nrSeqCampoAcumulador = 0
                            ArrayRodape(UBound(ArrayRodape)).vlConteudo = 0
                            ArrayRodape(UBound(ArrayRodape)).dsFormula = "& # "
                            ArrayRodape(UBound(ArrayRodape)).nrClassificacao = 0
                            ArrayRodape(UBound(ArrayRodape)).tpClassificacao = 0
                            ArrayRodape(UBound(ArrayRodape)).nmTabela = "CampoBaseDadosGerador"
                            ArrayRodape(UBound(ArrayRodape)).nrChaveEstrangeira = " "
                            ArrayRodape(UBound(ArrayRodape)).NmBanco = "GPG"
                            ArrayRodape(UBound(ArrayRodape)).nrDecimaisCampo = 0
                            ArrayRodape(UBound(ArrayRodape)).tpCampo = "A"
                            ArrayRodape(UBound(ArrayRodape)).nmCampo = "Brancos"
                            ArrayRodape(UBound(ArrayRodape)).dsCamposql = " "
                            ArrayRodape(UBound(ArrayRodape)).dsArgumento = " "
                            ArrayRodape(UBound(ArrayRodape)).inAlinhamento = "E"
                            ArrayRodape(UBound(ArrayRodape)).nrIndice = 0
                            ArrayRodape(UBound(ArrayRodape)).cdVerba = 0
                            ArrayRodape(UBound(ArrayRodape)).nrTabelaVariavel = 0
                            ArrayRodape(UBound(ArrayRodape)).nrCampoFormula = 0
                        Next x
                    End If
                    ' Skipped entirely when no footer element has an accumulator, which leaves
                    ' every nrIndice at 0.
                    If locNrocampoTotalizador > 0 Then
                        '- associar os campos acumuladores
                        For x = 0 To UBound(ArrayRodape)
                            ' Each footer element x with nrCampoAcumulador above 0 is matched
                            ' against every detail element whose nrCampoAcumulador equals its
                            ' nrSeqCampoAcumulador. Both the matching detail elements and the
                            ' footer element get nrIndice = x. Example: footer 4 with
                            ' nrSeqCampoAcumulador 2 and details 7 and 9 with nrCampoAcumulador 2
                            ' all end with nrIndice 4.
                            If ArrayRodape(x).nrCampoAcumulador > 0 Then
                                For Y = 0 To UBound(ArrayDetalhe)
                                    ' A footer with nrSeqCampoAcumulador 0 matches every detail
                                    ' element whose nrCampoAcumulador is 0, fillers and index 0
                                    ' included. A detail element matched by several footers keeps
                                    ' the last footer index, because the outer loop runs upward.
                                    If ArrayRodape(x).nrSeqCampoAcumulador = ArrayDetalhe(Y).nrCampoAcumulador Then
                                        ArrayDetalhe(Y).nrIndice = x
                                        ArrayRodape(x).nrIndice = x
                                    End If
                                Next Y
                            End If
                        Next x
                    End If
                    ' Called with bounds 0, 0 before parsing; every formula entry below is then
                    ' appended at UBound + 1.
                    Redim6(ArrayFormulaGerador, 0, 0)

                    ' Visits every detail element from index 0, including fillers and the default
                    ' first element. Those all end up with "& #" and produce no entries.
                    For Y = 0 To UBound(ArrayDetalhe)
                        '- carga do array de formula
                        '--------------------------
                        If Trim(ArrayDetalhe(Y).dsFormula) = "" Then
                            ' Blank formulas are set to "& #" so the skip test below treats them
                            ' like a missing formula.
                            ArrayDetalhe(Y).dsFormula = "& #"
                        End If

                        ' Only real formulas are parsed. Placeholders ("& #" after trimming) and
                        ' formulas containing "EST" or "CF" anywhere produce no entries.
                        If Not (Trim(ArrayDetalhe(Y).dsFormula) = "& #" Or InStr(ArrayDetalhe(Y).dsFormula, "EST") > 0 Or InStr(ArrayDetalhe(Y).dsFormula, "CF") > 0) Then

                            ' Drops the first two characters; the rest is read as back-to-back
                            ' pieces 11 characters wide.
                            vldsFormula = Mid(ArrayDetalhe(Y).dsFormula, 3)

                            ' The Do loop runs its body at least once, so this check stops an
                            ' empty remainder from creating an entry.
                            If Trim(vldsFormula) <> "" Then
                                Do
                                    ' One formula entry per piece. All entries of a detail element
                                    ' share its cdCampo, stored in cdFormatacao, and its
                                    ' nrSequencia, which tie them back to that element.
                                    RedimPreserve6(ArrayFormulaGerador, 0, UBound(ArrayFormulaGerador) + 1)
                                    ArrayFormulaGerador(UBound(ArrayFormulaGerador)).cdFormatacao = ArrayDetalhe(Y).cdCampo
                                    ArrayFormulaGerador(UBound(ArrayFormulaGerador)).nrSequencia = ArrayDetalhe(Y).nrSequencia
                                    ' Positions within a piece: character 1 is the operation, 5 to
                                    ' 8 the cdVerba, and 9 and 10 the month code. Example:
                                    ' "+ABC012305 " gives operation "+", cdVerba "0123" and month
                                    ' code "05".
                                    ArrayFormulaGerador(UBound(ArrayFormulaGerador)).cdVerba = Mid(vldsFormula, 5, 4)
                                    ArrayFormulaGerador(UBound(ArrayFormulaGerador)).inOperacao.Value = Mid(vldsFormula, 1, 1)
                                    ArrayFormulaGerador(UBound(ArrayFormulaGerador)).nrMes = Mid(vldsFormula, 9, 2)
                                    ' The month code picks the competence date. Codes "99", "97"
                                    ' and "98" all use the first day of the month entered in
                                    ' mskDtAte; any other code counts that many months back.
                                    Select Case Mid(vldsFormula, 9, 2)
                                        Case "99"
                                            ' Putting "01/" in front of the text of mskDtAte gives
                                            ' a day/month/year date on the first of that month,
                                            ' formatted as dd/mm/yyyy.
                                            ArrayFormulaGerador(UBound(ArrayFormulaGerador)).DtCompetencia = Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0)

                                        Case "97"
                                            ArrayFormulaGerador(UBound(ArrayFormulaGerador)).DtCompetencia = Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0)

                                        Case "98"
                                            ArrayFormulaGerador(UBound(ArrayFormulaGerador)).DtCompetencia = Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0)

                                        Case Else
                                            ' Val of "-" plus the month code gives a negative
                                            ' count for DateAdd6. Example: code "03" gives -3, so
                                            ' the date is three months before the first day of the
                                            ' month in mskDtAte, and "00" keeps that same month.
                                            ArrayFormulaGerador(UBound(ArrayFormulaGerador)).DtCompetencia = DateAdd6("m", Val("-" & CStr(ArrayFormulaGerador(UBound(ArrayFormulaGerador)).nrMes)), Format6("01/" & mskDtAte.FormattedText, "dd/mm/yyyy", 0, 0))

                                    End Select
                                    ' Every piece of the same formula gets the same constant from
                                    ' the complement: its first character as the operation, and
                                    ' the characters between the first and the last as the value.
                                    ' Example: "*5]" gives operation "*" and value "5".
                                    If ArrayDetalhe(Y).dsFormulaComplemento <> "" Then
                                        ArrayFormulaGerador(UBound(ArrayFormulaGerador)).inOperacaoConstante.Value = Mid(ArrayDetalhe(Y).dsFormulaComplemento, 1, 1)
                                        ' Len - 2 needs a complement of at least two characters; a
                                        ' one-character complement gives a negative length, which
                                        ' Mid rejects with an exception that reaches the caller.
                                        ArrayFormulaGerador(UBound(ArrayFormulaGerador)).vlValorConstante = Mid(ArrayDetalhe(Y).dsFormulaComplemento, 2, Len(ArrayDetalhe(Y).dsFormulaComplemento) - 2)
                                    Else
                                        ' With no complement, the constant is cleared to an empty
                                        ' operation and value 0, so no entry keeps a constant from
                                        ' an earlier entry.
                                        ArrayFormulaGerador(UBound(ArrayFormulaGerador)).inOperacaoConstante.Value = ""
                                        ArrayFormulaGerador(UBound(ArrayFormulaGerador)).vlValorConstante = 0
                                    End If
                                    ' Moves on to the next 11-character piece. The loop ends when
                                    ' the trimmed remainder is empty or only "#", so a formula
                                    ' must end with "#" or spaces after a whole piece to stop
                                    ' cleanly.
                                    vldsFormula = Mid(vldsFormula, 12)

                                Loop Until Trim(vldsFormula) = "#" Or Trim(vldsFormula) = ""
                            End If
                        End If
                    Next Y

                End If
            End If
        End If

    End Sub

End Class
