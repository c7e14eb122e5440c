' Builds the list of importable fields for the CONC_Concurso table from the column metadata of a
' one-row recordset. Each of the ten recognised columns becomes a new entry in TabTabelaDBArquivo
' holding its name, a numeric code, a label, a type code, its column ordinal, and a start position
' and byte width for the import layout. The start positions depend on three screen controls: the
' formatting combo, the four-digit-year checkbox and the date-delimiter text box, so these must
' hold their final values before the method runs. After each new entry, the tgrTabelaDB grid's row
' count and current row move to the last entry. The method only appends, so whatever
' TabTabelaDBArquivo already holds stays in front of the new entries.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrConcursoImportacao
    Inherits SUControlador

    ''' <summary>
    ''' Reads only field names and types from the recordset, never row values, so TOP 1 keeps the
    ''' query to at most one row. Each Case block follows the same steps: grow the array by one,
    ''' fill the new last slot, then sync the grid. A column whose name matches no Case is still
    ''' counted but adds no entry.
    ''' </summary>
    Private Sub GradeConcurso()
        Dim f_rst As DAORecordset
        ' Counts every column visited, matched or not, so after each increment it is the 1-based
        ' position of the current column in the recordset.
        Dim lngNroCampos As Short
        Dim lngNroCampo As Short
        Dim strSQL As String

        ' The select list fixes which columns can become entries; a column added here gets no
        ' entry unless a matching Case is added below.
        strSQL = "SELECT TOP 1 " & "cdTipoConcurso," & "cdNroAno," & "cdLeiDecreto," & "dtPublicacao," & "cdLocalPublicacao," & "dtHomologacao," & "dtValidade," & "dtProrrogacao," & "qtDiasVigencia, " & "ID_ENTIDADEEXTERNA" & vbNewLine & _
                "                        FROM CONC_Concurso"

        ' supCreateRecordset fills f_rst through its last argument. The block runs only when the
        ' call returns True (or -1), because Not of that value is 0; on any other result nothing
        ' is appended and the grid is left as it was.
        If (Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, f_rst)) = 0 Then
            ' Both counters are reset here. The For statement immediately reassigns lngNroCampo,
            ' so only the reset of lngNroCampos affects the results.
            lngNroCampo = 0
            lngNroCampos = 0
            ' Field indexes are 0-based, running from 0 to Count - 1; an empty Fields collection
            ' skips the loop and adds nothing.
            For lngNroCampo = 0 To f_rst.Fields.Count - 1
                lngNroCampos = lngNroCampos + 1
                ' LCase makes the match case-insensitive, so a column reported as CDTIPOCONCURSO
                ' or cdTipoConcurso still lands here. nmCampo below keeps the name exactly as the
                ' recordset reports it.
                Select Case LCase(f_rst(lngNroCampo).Name)
                    Case "cdtipoconcurso"
                        ' ReDim Preserve adds one slot and keeps the existing entries, so UBound6
                        ' on the lines that follow points at the new, still-empty last element.
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 1
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Tipo de Concurso"
                        ' The type code for this column is copied unchanged from the recordset
                        ' field.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        ' nrCampoIntegracao holds the column's ordinal in the recordset, not its
                        ' cdCampo. For example, the first column visited gets 1.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' With ListIndex 1, every field gets a fixed start position equal to the
                        ' previous field's start plus its width. This field is first, so it starts
                        ' at 1 and is one byte wide. Any other ListIndex leaves the start at 0 and
                        ' records only the width.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 1
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                        End If
                        ' The grid's row count is set to the array's upper index, so it grows in
                        ' step with each entry added.
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        ' Moves the grid's current row to the entry just added, leaving the last
                        ' appended field selected when the loop ends.
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "cdnroano"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 2
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Nro / Ano"
                        ' The type code is forced to 7 whatever type the column reports, and the
                        ' same holds for cdleidecreto below.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' The start is 2 because the previous field begins at 1 and is 1 byte
                            ' wide. This field is 8 bytes, so the next one starts at 10.
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 2
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "cdleidecreto"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 3
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Lei Decreto"
                        ' Like cdnroano, this entry takes type 7 no matter what the database
                        ' reports.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' The start is 10 because the previous field begins at 2 and is 8
                            ' bytes wide. The next field therefore starts at 18.
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 10
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "dtpublicacao"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 4
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de Publicação"
                        ' A field type reported as 23 is stored as 8, and any other reported type
                        ' is copied unchanged. The three later date columns use the same rule.
                        If f_rst(lngNroCampo).Type = 23 Then
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        End If
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' The date width depends on two settings. A four-digit year with a
                        ' delimiter gives 10 bytes; a four-digit year without one gives 8; a
                        ' two-digit year with a delimiter gives 8; a two-digit year without one
                        ' gives 6. Every field after this one shifts by the chosen width.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' Value 1 means the box is checked. Any other value, including a
                            ' grayed state, is handled as a two-digit year.
                            If chkAno4Digitos.Value = 1 Then
                                ' Any non-empty text counts as a delimiter; the text itself is
                                ' never checked or measured here.
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 18
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 18
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 18
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 18
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 6
                                End If
                            End If
                        Else
                            ' Outside ListIndex 1, a date still records a width of 8, whatever the
                            ' year and delimiter settings.
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "cdlocalpublicacao"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 5
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Local da Publicação"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' Each start here is 18 plus the publication date's width. For example, a
                        ' four-digit year with a delimiter gives 18 + 10 = 28, and a two-digit
                        ' year without one gives 18 + 6 = 24. The field itself is always 4 bytes.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 28
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 26
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 26
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 24
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                End If
                            End If
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "dthomologacao"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 6
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de Homologação"
                        ' The same 23-to-8 type rule as for the publication date.
                        If f_rst(lngNroCampo).Type = 23 Then
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        End If

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' Each start is the local-publicacao start plus 4. For example, a
                        ' four-digit year with a delimiter gives 28 + 4 = 32, and a two-digit year
                        ' without one gives 24 + 4 = 28. The date width follows the same four-way
                        ' rule as dtpublicacao.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 32
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 30
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 30
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 28
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 6
                                End If
                            End If
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "dtvalidade"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 7
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de Validade"
                        ' The same 23-to-8 type rule as for the other date columns.
                        If f_rst(lngNroCampo).Type = 23 Then
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        End If

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' Each start is the homologation start plus its width. For example, a
                        ' four-digit year with a delimiter gives 32 + 10 = 42, and a two-digit
                        ' year without one gives 28 + 6 = 34. Changing any earlier width means
                        ' recomputing this start and all the ones after it.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 42
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 38
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 38
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 34
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 6
                                End If
                            End If
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    Case "dtprorrogacao"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 8
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de Prorrogação"
                        ' The same 23-to-8 type rule as for the other date columns.
                        If f_rst(lngNroCampo).Type = 23 Then
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        End If

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' Each start is the validity start plus its width. For example, a
                        ' four-digit year with a delimiter gives 42 + 10 = 52, the two middle
                        ' cases give 38 + 8 = 46, and a two-digit year without one gives 34 + 6 =
                        ' 40.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 52
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 46
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 46
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 40
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 6
                                End If
                            End If
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)


                    ' This is a plain count column, so its type is copied from the recordset
                    ' unchanged.
                    Case "qtdiasvigencia"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 9
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Dias de Vigência"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' The year and delimiter settings matter here only because the four dates
                        ' before this field have moved its start. The start is the prorrogation
                        ' start plus its date width, for example 52 + 10 = 62 or 40 + 6 = 46, and
                        ' the field is always 4 bytes.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 62
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 54
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 54
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 46
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                End If
                            End If
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                    ' This is the last column in the select list, and its type is copied
                    ' unchanged.
                    Case "id_entidadeexterna"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = f_rst(lngNroCampo).Name
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 10
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Entidade Externa"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = f_rst(lngNroCampo).Type
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = lngNroCampos

                        ' Each start is the qtdiasvigencia start plus 4, for example 62 + 4 = 66
                        ' or 46 + 4 = 50. In the longest layout, with a four-digit year and a
                        ' delimiter, the entry ends at byte 69.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 66
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 58
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 58
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                Else
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 50
                                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                                End If
                            End If
                        Else
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                            TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                        End If
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select

            Next

            ' Close is reached only inside the success branch, after the last column has been
            ' read; it is skipped if the recordset was not created.
            f_rst.Close()
        End If
    End Sub

End Class
