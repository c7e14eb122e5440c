' Builds the field layout used to map import-file columns onto the CONC_Classificacao columns.
' GradeClassificacao opens a one-row recordset on that table only to read its column names and
' types. For each recognised column it appends one entry to the class-level TabTabelaDBArquivo
' array, holding the column name, a numeric code, a display label, a type, a 1-based field
' ordinal, a start position and a byte length. Start positions depend on cboTipoFormatacao, and
' for the six date columns also on chkAno4Digitos and txtinDelimitadorData, so those controls must
' be set before the call. After each append, the tgrTabelaDB grid's row count and current row move
' to the new last entry.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills TabTabelaDBArquivo with one entry per known CONC_Classificacao column, in the order
    ''' the recordset returns the fields. Entries go after any already in the array, because nothing
    ''' here clears it first; a second call adds a second set of entries with the same codes. Each
    ''' Case block has the same shape: grow the array by one, fill the new last slot, then sync the
    ''' grid. In the fixed layout, start positions are hard-coded running sums of the previous
    ''' field's start and length. Changing one field's length means editing the start of every field
    ''' after it by hand.
    ''' </summary>
    Private Sub GradeClassificacao()
        ' Zero-based index into rs.Fields, used to read each column's name and type.
        Dim iCampo As Short
        ' One-based ordinal of the current field, stored as nrCampoIntegracao.
        Dim iPos As Short
        ' Recordset filled by supCreateRecordset; only its Fields metadata is read, never its row
        ' values.
        Dim rs As DAORecordset

        ' TOP 1 keeps the query to one row, since only column names and types are needed. If
        ' supCreateRecordset returns False, the method leaves before touching the array or the
        ' grid. The column order in this list is the order in which entries are appended and in
        ' which iPos numbers them.
        If Not supCreateRecordset("SELECT TOP 1 
                                 cdTipoConcurso,
                                 cdNroAno,
                                 cdCargo,
                                 cdInscricao,
                                 nrClassificacao,
                                 nrNota,
                                 dsNome,
                                 cdTipoDeficiencia,
                                 NrCPF,
                                 dsObs,
                                 inIndio,
                                 inAfrodescendente, 
                                 inCotaRacial,
                                 ID_CargoFuncao, 
                                 DtPedidoProrrogacaoPosse, 
                                 DtPrevistaPosse, 
                                 DtPrevistaExercicio, 
                                 DtPedidoProrrogacaoExercicio, 
                                 DtPrevistaExercicioProrrogado, 
                                 DtOcorrenciaExercicio, 
                                 NR_RG
                        FROM CONC_Classificacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_RS, glbPlataforma, rs) Then Exit Sub

        ' Lower-cased copy of the current column name, used only to pick the Case below.
        Dim mNomeCampo As String
        ' Reset so the first field gets ordinal 1 after the increment at the top of the loop.
        iPos = 0
        ' Walks every field the recordset returned. Fields.Count is zero-based here, hence the -1.
        For iCampo = 0 To rs.Fields.Count - 1
            ' iPos grows for every field, matched or not, so nrCampoIntegracao follows the field's
            ' place in the recordset rather than the count of entries added.
            iPos = iPos + 1
            ' Lower-casing makes the match below case-insensitive. The entry still stores
            ' rs(iCampo).Name with the database's own casing.
            mNomeCampo = LCase(rs(iCampo).Name)
            ' A column whose lower-cased name matches no Case adds no entry but still uses up an
            ' iPos value.
            Select Case mNomeCampo
                Case "cdtipoconcurso"
                    ' ReDim Preserve grows the array by one slot and keeps the existing entries.
                    ' Every later line in this block writes to that new last slot through UBound6.
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    ' nmCampo keeps the real column name, as returned by the recordset.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    ' cdCampo is a fixed code per column, running 1 to 21 in the order of the Case
                    ' blocks below.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 1
                    ' Label shown for the column in place of its database name.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Tipo de Concurso"
                    ' tpCampo takes the recordset's own type code for this column.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    ' Ordinal 1 when this column comes first, as in the query above.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    ' Only ListIndex 1 gets real starting positions. Any other index takes the
                    ' Else branch, where the start is "0" and only the length is set. Start and
                    ' length are stored as strings.
                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' First field of the fixed layout: starts at position 1 and takes 1 byte.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "1"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else
                        ' Start "0" in the non-fixed branch. The length matches the fixed branch
                        ' here.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End If
                    ' Grid row count is set to the array's new upper bound after each append, so
                    ' the grid grows in step with TabTabelaDBArquivo.
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    ' Moves the grid's current row to the entry just added.
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Second column; same steps as the first block, with code 2.
                Case "cdnroano"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 2
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Nro / Ano"
                    ' tpCampo is forced to 7 whatever type the recordset reports for this column.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 2 = 1 + 1: starts right after the 1-byte field at position 1. Its 8
                        ' bytes cover positions 2 to 9.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "2"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    Else
                        ' Non-fixed branch: start 0, length 8, as in the fixed branch.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 3; type taken from the recordset.
                Case "cdcargo"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 3
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Cargo"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 10 = 2 + 8; its 4 bytes cover positions 10 to 13.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "10"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 4; like code 2, its type is forced rather than read.
                Case "cdinscricao"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 4
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Inscrição"
                    ' Fixed type 7, as for code 2, regardless of rs(iCampo).Type.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 14 = 10 + 4; its 15 bytes cover positions 14 to 28.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "14"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "15"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "15"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 5; type taken from the recordset.
                Case "nrclassificacao"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 5
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Classificação"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 29 = 14 + 15; its 8 bytes cover positions 29 to 36.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "29"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 6; type taken from the recordset.
                Case "nrnota"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 6
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Nota"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 37 = 29 + 8; its 8 bytes cover positions 37 to 44.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "37"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 7; the widest field before code 10.
                Case "dsnome"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 7
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Nome"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 45 = 37 + 8; its 100 bytes cover positions 45 to 144.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "45"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "100"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "100"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 8; a single-byte field.
                Case "cdtipodeficiencia"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 8
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Tipo de Deficiência"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 145 = 45 + 100, right after the 100-byte field.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "145"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 9; type taken from the recordset.
                Case "nrcpf"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 9
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "CPF"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 146 = 145 + 1; its 11 bytes cover positions 146 to 156.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "146"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "11"
                    Else
                        ' Non-fixed branch: start 0, with the length given on the next line.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 10; the widest field of the layout.
                Case "dsobs"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 10
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Observação"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 157 = 146 + 11; its 200 bytes cover positions 157 to 356.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "157"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "200"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "200"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 11; first of three consecutive single-byte fields.
                Case "inindio"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 11
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Índio"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 357 = 157 + 200, right after the 200-byte field.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "357"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 12; single-byte field after code 11.
                Case "inafrodescendente"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 12
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Afrodescendente"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 358 = 357 + 1.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "358"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 13; last of the three single-byte fields.
                Case "incotaracial"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 13
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Optou por Cota Racial"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 359 = 358 + 1.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "359"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 14; type taken from the recordset.
                Case "id_cargofuncao"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 14
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Função"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 360 = 359 + 1; its 5 bytes cover positions 360 to 364, so the date
                        ' fields start at 365.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "360"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "5"
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "5"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' First of six date columns, codes 15 to 20. Each of them maps recordset type 23
                ' to 8. In the fixed layout, its width comes from two options: four-digit year,
                ' and a non-empty date delimiter.
                Case "dtpedidoprorrogacaoposse"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 15
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data Pedido Prorrogação Posse"

                    ' A recordset type of 23 is stored as 8; any other type is stored unchanged.
                    ' The same mapping is repeated in each date block.
                    If rs(iCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    End If

                    ' Set after the type, like the other blocks; the order does not affect the
                    ' result.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    ' Fixed layout only. The four widths are 10, 8, 8 and 6: the year option and
                    ' the delimiter option each change the width by 2. The date blocks that follow
                    ' work out their starts from these widths.
                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' chkAno4Digitos.Value = 1 picks the wider widths, 10 or 8. Any other
                        ' value picks 8 or 6.
                        If chkAno4Digitos.Value = 1 Then
                            ' Any non-empty text in txtinDelimitadorData counts as a delimiter,
                            ' whatever its length, and adds 2 bytes.
                            If txtinDelimitadorData.Text <> "" Then
                                ' All four branches start at 365 because this is the first date
                                ' field. Only the length changes.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "365"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                            Else
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "365"
                                ' Four-digit year without a delimiter: 8 bytes.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            End If
                        Else
                            If txtinDelimitadorData.Text <> "" Then
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "365"
                                ' Two-digit year with a delimiter: also 8 bytes, the same as the
                                ' four-digit case without one.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            Else
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "365"
                                ' Two-digit year without a delimiter: 6 bytes, the narrowest case.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                            End If
                        End If
                    Else
                        ' Non-fixed branch: start 0 and length 8, whatever the date options.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 16, the second date. In every branch, its start is 365 plus the first
                ' date's width.
                Case "dtprevistaposse"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 16
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data Prevista Posse"

                    If rs(iCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    End If

                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        If chkAno4Digitos.Value = 1 Then
                            If txtinDelimitadorData.Text <> "" Then
                                ' 375 = 365 + 10, after a 10-byte first date.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "375"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                            Else
                                ' 373 = 365 + 8.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "373"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            End If
                        Else
                            If txtinDelimitadorData.Text <> "" Then
                                ' 373 again, because the first date is also 8 bytes in this
                                ' branch.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "373"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            Else
                                ' 371 = 365 + 6.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "371"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                            End If
                        End If
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 17, the third date; its start is 365 plus two date widths.
                Case "dtprevistaexercicio"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 17
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data Prevista Exercício"

                    If rs(iCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    End If

                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        If chkAno4Digitos.Value = 1 Then
                            If txtinDelimitadorData.Text <> "" Then
                                ' 385 = 365 + 2 × 10.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "385"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                            Else
                                ' 381 = 365 + 2 × 8.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "381"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            End If
                        Else
                            If txtinDelimitadorData.Text <> "" Then
                                ' 381, the same as the four-digit branch without a delimiter,
                                ' since both are 8 bytes wide.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "381"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            Else
                                ' 377 = 365 + 2 × 6.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "377"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                            End If
                        End If
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 18, the fourth date; its start is 365 plus three date widths.
                Case "dtpedidoprorrogacaoexercicio"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 18
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data Pedido Prorrogação"

                    If rs(iCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    End If

                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        If chkAno4Digitos.Value = 1 Then
                            If txtinDelimitadorData.Text <> "" Then
                                ' 395 = 365 + 3 × 10.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "395"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                            Else
                                ' 389 = 365 + 3 × 8.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "389"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            End If
                        Else
                            If txtinDelimitadorData.Text <> "" Then
                                ' 389, matching the other 8-byte branch.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "389"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            Else
                                ' 383 = 365 + 3 × 6.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "383"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                            End If
                        End If
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 19, the fifth date; its start is 365 plus four date widths.
                Case "dtprevistaexercicioprorrogado"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 19
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data Prevista Exerc Prorrogado"

                    If rs(iCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    End If

                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        If chkAno4Digitos.Value = 1 Then
                            If txtinDelimitadorData.Text <> "" Then
                                ' 405 = 365 + 4 × 10.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "405"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                            Else
                                ' 397 = 365 + 4 × 8.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "397"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            End If
                        Else
                            If txtinDelimitadorData.Text <> "" Then
                                ' 397, matching the other 8-byte branch.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "397"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            Else
                                ' 389 = 365 + 4 × 6.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "389"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                            End If
                        End If
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 20, the last date; its start is 365 plus five date widths.
                Case "dtocorrenciaexercicio"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 20
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data Ocorrência Exercício"

                    If rs(iCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    End If

                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        If chkAno4Digitos.Value = 1 Then
                            If txtinDelimitadorData.Text <> "" Then
                                ' 415 = 365 + 5 × 10; its 10 bytes cover positions 415 to 424.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "415"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                            Else
                                ' 405 = 365 + 5 × 8.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "405"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            End If
                        Else
                            If txtinDelimitadorData.Text <> "" Then
                                ' 405, matching the other 8-byte branch.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "405"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                            Else
                                ' 395 = 365 + 5 × 6.
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "395"
                                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                            End If
                        End If
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                ' Code 21, the last entry; its type is taken from the recordset.
                Case "nr_rg"
                    ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = rs(iCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 21
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "RG"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = rs(iCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = iPos

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 425 is a fixed start and does not depend on the date options chosen
                        ' above. It equals 415 + 10, the end of the last date in the 10-byte case.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "425"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "14"
                    Else
                        ' Non-fixed branch: start 0, length 14, as in the fixed branch.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "14"
                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
            End Select
        Next

        ' The recordset is closed only after every field has been read. The Exit Sub path above
        ' returns before this line.
        rs.Close()
    End Sub

End Class
