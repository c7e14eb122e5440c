' Builds the list of column descriptors that the class keeps in the shared TabTabelaDBArquivo
' array and shows in the tgrTabelaDB grid, using the column metadata of the CONC_Cargo table. Each
' of the seventeen selected columns becomes one appended entry. The entry holds a numeric code, a
' display label, a field type, the column's ordinal in the query and a start position with a byte
' width. The positions depend on three controls that are read while the list is built:
' cboTipoFormatacao chooses between chained fixed positions and start 0, and chkAno4Digitos with
' txtinDelimitadorData set the width of the two date columns. Every column after the first date
' shifts with those widths. TabTabelaDBArquivo must already be allocated before GradeCargo runs,
' because its upper bound is read to append each entry.
Imports VB = Microsoft.VisualBasic
Imports SUControls.SUDataGrid
Imports SUControls
Imports System.Drawing.Text
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrConcursoImportacao
    Inherits SUControlador

    ''' <summary>
    ''' Appends one descriptor per CONC_Cargo column to TabTabelaDBArquivo, in select-list order,
    ''' after whatever entries the array already holds. It resizes the grid after each append. No
    ''' row values are read; the recordset serves only for its Fields collection (name and driver
    ''' type). Changing a width in one case means shifting the start of every later case in the
    ''' fixed layout. Start plus width always gives the next start.
    ''' </summary>
    Private Sub GradeCargo()
        ' Recordset opened only to inspect column names and types. It is closed at the end of the
        ' success branch.
        Dim TabCargo As DAORecordset
        ' Zero-based index into TabCargo.Fields; Short is enough for the seventeen selected
        ' columns.
        Dim cont As Short
        ' One-based ordinal of the current column. It always equals cont + 1 because it is bumped
        ' once per field before any matching.
        Dim p As Short
        ' TOP 1 with an explicit column list fixes both which columns are described and their
        ' order, so the ordinal p each one receives follows this list. Reordering the list
        ' renumbers nrCampoIntegracao. A return of 0 enters the branch; any other return appends
        ' nothing, leaves the grid untouched and never opens the loop.
        If supCreateRecordset("SELECT TOP 1 cdTipoConcurso,cdNroAno,cdCargo,cdVinculoEmpregaticio,cdEstruturaSalarial,cdGrupoFaixaSalarial,nrSequenciaFaixa,
                                   cdTipoProva,nrVagas,dtHomologacao,cdLeiDecreto,dtResultado,dsObs, NrVagasCotaRacial, PcVagasCotaRacial, NrVagasDeficientes, PcVagasDeficientes 
                        FROM CONC_Cargo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ODBC, glbPlataforma, TabCargo) = 0 Then
            ' Reset so the first column gets ordinal 1.
            p = 0
            ' Walks every column the driver returns. The loop depends only on Fields.Count, so an
            ' empty result set still yields the full column list.
            For cont = 0 To TabCargo.Fields.Count - 1
                ' Incremented before the Select Case, so a column name with no matching case would
                ' still consume an ordinal and later columns would keep their query positions. For
                ' example, cdTipoConcurso gets 1 and PcVagasDeficientes gets 17.
                p = p + 1
                ' LCase makes the match independent of the case the driver reports. For example,
                ' "NrVagasCotaRacial" from the query matches the case "nrvagascotaracial".
                Select Case LCase(TabCargo.Fields(cont).Name)

                    ' First column, code "1". In the fixed layout it occupies position 1 with a
                    ' width of 1 byte, so the next column starts at 1 + 1 = 2.
                    Case "cdtipoconcurso"
                        ' ReDim Preserve grows the array by one slot and keeps the existing
                        ' descriptors. From here on, UBound points at the new slot: an array with
                        ' upper bound 0 becomes 0 To 1 and the entry is written at index 1.
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        ' Stores the name exactly as the driver reports it, not the lowercased
                        ' form used for matching.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        ' cdCampo is a string code; the seventeen cases assign "1" through "17" in
                        ' query order.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "1"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Tipo de Concurso"
                        ' Type comes straight from the driver for this column; some later cases
                        ' override it with a fixed TipoCampoGP value.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        ' Records the column's position in the query, the value p already holds.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        ' ListIndex 1 selects the chained fixed layout, where each start is the
                        ' previous start plus the previous width.
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "1"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "1"
                        Else
                            ' Any other formatting choice stores start 0 but keeps the same width
                            ' as the fixed layout.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "1"
                        End If
                        ' Rows is set to the upper bound, so slot 0 of the array is not counted as
                        ' a grid row. RowIndex is moved to the row just appended.
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "2", 8 bytes wide. In the fixed layout it starts at 2 (1 + 1), so the
                    ' next column starts at 10.
                    Case "cdnroano"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "2"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Nro / Ano"
                        ' Forced to character regardless of the type the driver reports for this
                        ' column.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Caractere
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "2"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "3", fixed start 10 (2 + 8), width 4; from here each four-byte code
                    ' column adds 4 to the start.
                    Case "cdcargo"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "3"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Cargo"
                        ' Driver type is kept for this column.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "10"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "4", fixed start 14 (10 + 4), width 4.
                    Case "cdvinculoempregaticio"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "4"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Vínculo Empresa"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "14"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "5", fixed start 18 (14 + 4), width 4.
                    Case "cdestruturasalarial"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "5"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Estrutura Salarial"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "18"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "6", fixed start 22 (18 + 4), width 4.
                    Case "cdgrupofaixasalarial"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "6"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Grupo Faixa Salarial"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "22"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "7", fixed start 26 (22 + 4), width 4.
                    Case "nrsequenciafaixa"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "7"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Sequência Faixa Salarial"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "26"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "8", fixed start 30 (26 + 4), width 4.
                    Case "cdtipoprova"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "8"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Tipo de Prova"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "30"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "9", fixed start 34 (30 + 4), width 4, so the first date column starts
                    ' at 38.
                    Case "nrvagas"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "9"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Nro. de Vagas"
                        ' Forced to numeric regardless of the driver's type.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Numerico
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "34"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "10", the first date column. Its start is always 38 in the fixed
                    ' layout, but its width depends on the year and delimiter settings, and every
                    ' later fixed start shifts with it.
                    Case "dthomologacao"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "10"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Data de Homologação"
                        ' When the driver reports type 23 the entry is typed TipoCampoGP.Data; any
                        ' other reported type is passed through unchanged.
                        If TabCargo.Fields(cont).Type = 23 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Data
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        End If
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' Width is digits plus delimiters. A four-digit year with a delimiter
                            ' takes 8 + 2 = 10 bytes and without one 8; a two-digit year takes 6 +
                            ' 2 = 8 with a delimiter and 6 without. Any non-empty delimiter text
                            ' counts.
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "38"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "10"
                                Else
                                    ' Four-digit year without delimiter: 8 bytes, so the next
                                    ' column starts at 38 + 8 = 46.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "38"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "38"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                Else
                                    ' Two-digit year without delimiter: 6 bytes, so the next
                                    ' column starts at 38 + 6 = 44.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "38"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "6"
                                End If
                            End If
                        Else
                            ' Outside the fixed layout the date width is 8 whatever the year and
                            ' delimiter settings are.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "11". It is not a date, yet it checks the date options because its
                    ' start follows the first date's width: 38 + 10 = 48, 38 + 8 = 46 (two
                    ' branches) or 38 + 6 = 44. Its own width is 8 in every branch.
                    Case "cdleidecreto"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "11"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Lei Decreto"
                        ' Forced to character regardless of the driver's type.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Caractere
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' Same option order as the first date column, so each branch here
                            ' lines up with the width chosen there.
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "48"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                Else
                                    ' Four-digit year without delimiter: the first date took 8
                                    ' bytes, so the start is 46.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "46"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "46"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                Else
                                    ' Two-digit year without delimiter: the first date took 6
                                    ' bytes, so the start is 44.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "44"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                End If
                            End If
                        Else
                            ' Start 0 with width 8, matching the fixed width.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "12", the second date column. Its start is the previous start plus 8:
                    ' 48 + 8 = 56, 46 + 8 = 54 (two branches), 44 + 8 = 52. Its width follows the
                    ' same 10/8/8/6 rule as the first date.
                    Case "dtresultado"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "12"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Data Resultado"
                        ' Same type 23 mapping as the first date column.
                        If TabCargo.Fields(cont).Type = 23 Then
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Data
                        Else
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        End If
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' Both date columns read the same two controls, so they always get
                            ' equal widths within one build.
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "56"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "10"
                                Else
                                    ' Four-digit year without delimiter: start 54, width 8.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "54"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "54"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                                Else
                                    ' Two-digit year without delimiter: start 52, width 6.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "52"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "6"
                                End If
                            End If
                        Else
                            ' Outside the fixed layout the date width is again 8.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "8"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "13", a 200-byte text column. Its start absorbs both date widths: 56 +
                    ' 10 = 66, 54 + 8 = 62 (two branches), 52 + 6 = 58.
                    Case "dsobs"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "13"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Observações"
                        ' Driver type is kept.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TabCargo.Fields(cont).Type
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            ' Only the start varies across these four branches; the width is 200
                            ' in all of them.
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "66"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "200"
                                Else
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "62"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "200"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "62"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "200"
                                Else
                                    ' Two-digit year without delimiter gives the lowest start, 52
                                    ' + 6 = 58.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "58"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "200"
                                End If

                            End If
                        Else
                            ' Start 0, width 200, as in every other branch.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "200"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "14", width 4. Its start is the text column's start plus 200: 66 + 200
                    ' = 266, 62 + 200 = 262 (two branches), 58 + 200 = 258.
                    Case "nrvagascotaracial"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "14"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Nro. de Vagas Cota Racial"
                        ' Forced to numeric regardless of the driver's type.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Numerico
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "266"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                Else
                                    ' Four-digit year without delimiter: 62 + 200 = 262.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "262"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "262"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                Else
                                    ' Two-digit year without delimiter: 58 + 200 = 258.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "258"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                End If

                            End If
                        Else
                            ' Start 0, width 4.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "15", width 3. Starts are the previous start plus 4: 270, 266 (two
                    ' branches) and 262.
                    Case "pcvagascotaracial"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "15"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "% Vagas Cota Racial"
                        ' Forced to numeric regardless of the driver's type.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Numerico
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "270"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                Else
                                    ' Four-digit year without delimiter: 262 + 4 = 266.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "266"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "266"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                Else
                                    ' Two-digit year without delimiter: 258 + 4 = 262.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "262"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                End If

                            End If
                        Else
                            ' Start 0, width 3.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "16", width 4. Starts are the previous start plus 3: 273, 269 (two
                    ' branches) and 265.
                    Case "nrvagasdeficientes"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "16"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "Nro. de Vagas Deficientes"
                        ' Forced to numeric regardless of the driver's type.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Numerico
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "273"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                Else
                                    ' Four-digit year without delimiter: 266 + 3 = 269.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "269"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "269"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                Else
                                    ' Two-digit year without delimiter: 262 + 3 = 265.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "265"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                                End If

                            End If
                        Else
                            ' Start 0, width 4.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "4"
                        End If
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                    ' Code "17", the last column, width 3. Starts are the previous start plus 4:
                    ' 277, 273 (two branches) and 269. In the widest layout it covers bytes 277 to
                    ' 279.
                    Case "pcvagasdeficientes"
                        ReDim Preserve TabTabelaDBArquivo(0 To UBound(TabTabelaDBArquivo) + 1)
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampo = TabCargo.Fields(cont).Name
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).cdCampo = "17"
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nmCampoTraduzido = "% Vagas Deficientes"
                        ' Forced to numeric regardless of the driver's type.
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).tpCampo = TipoCampoGP.Numerico
                        TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).nrCampoIntegracao = p
                        If cboTipoFormatacao.ListIndex = 1 Then
                            If chkAno4Digitos.Value = 1 Then
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "277"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                Else
                                    ' Four-digit year without delimiter: 269 + 4 = 273.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "273"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                End If
                            Else
                                If txtinDelimitadorData.Text <> "" Then
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "273"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                Else
                                    ' Two-digit year without delimiter: 265 + 4 = 269, the
                                    ' shortest fixed layout, ending at byte 271.
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "269"
                                    TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                                End If

                            End If
                        Else
                            ' Start 0, width 3.
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inPosicaoInicial = "0"
                            TabTabelaDBArquivo(UBound(TabTabelaDBArquivo)).inQtdadeBytes = "3"
                        End If
                        ' After this last append the grid row count equals the array's upper
                        ' bound, covering every descriptor added by this call and any added before
                        ' it.
                        tgrTabelaDB.Rows = UBound(TabTabelaDBArquivo)
                        tgrTabelaDB.RowIndex = UBound(TabTabelaDBArquivo)

                End Select
            Next
            ' Closed only on the success path; when the query does not return 0 the branch is
            ' skipped and no recordset is closed here.
            TabCargo.Close()
        End If
    End Sub

End Class
