' Loads twelve groups of pay item settings from the SiprevVerbas table into the form, one group
' for each cdTipo value from 9 through 20. LeituraTCE runs one query per group in ascending cdTipo
' order. It appends each returned record to that group's form-level array and keeps the matching
' grid's row count equal to the array's upper bound. The queries are nested, so each group is read
' only when the query for the group before it succeeded. A query that does not succeed stops the
' reading of every later group. The recordset variable snpWk and the global glbSQL are reused for
' every query, and LocControle is set to a group label before each group's records are handled.
Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports SUTelas_bt
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary.VB6ArrayMethods
Imports Microsoft.VisualBasic.FileIO



Partial Friend Class frmSiprevVerbas
    Inherits frmBase
#Region "Leitura de CFG"

    ''' <summary>
    ''' Every group follows the same steps: build the SELECT for one cdTipo, open snpWk through
    ''' supCreateRecordset, append one array element per record, then set the grid's row count,
    ''' refresh it and pass it to supTGPosicionaUltimaLinha. The arrays are only grown with ReDim
    ''' Preserve and are never reset here, so they need to be empty when this runs. If it runs again
    ''' over filled arrays, each record is appended a second time. A group whose query returns no
    ''' records calls IncluiNovaLinha instead of filling its grid.
    ''' </summary>
    Private Sub LeituraTCE()

        ' The query is built from literals only. It selects every column, and the loop reads
        ' cdVerba, inOperacao and InValor by name.
        glbSQL = "SELECT * FROM SiprevVerbas"
        glbSQL = glbSQL & " where cdTipo = 9 "
        ' Because of the ordering, the array and the grid receive codes in ascending order, and
        ' the first appended element holds the lowest cdVerba of the group.
        glbSQL = glbSQL & " ORDER BY cdVerba "
        ' The rest of the method sits inside this If. When supCreateRecordset does not return True
        ' for cdTipo 9, none of the twelve groups is read and nothing is closed here.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
            ' The label is set before the EOF test, so it is already in place while records are
            ' appended and when IncluiNovaLinha runs on an empty result.
            LocControle = "Remuneracao"
            ' EOF straight after opening means no record has cdTipo 9, and that case goes to the
            ' Else branch.
            If Not snpWk.EOF Then
                Do While Not snpWk.EOF
                    ' Each record grows the array by one element and keeps the earlier ones. The
                    ' new upper bound is the index where this record is written. For example, if
                    ' the upper bound is 0 when reading starts and three records come back, they
                    ' land at indices 1, 2 and 3.
                    ReDim Preserve LocRemuneracao(0 To UBound6(LocRemuneracao, 1) + 1)
                    ' campo1 keeps the raw code. campo2 holds whatever Procuraverba returns for
                    ' the same code, with " " passed as its second argument.
                    LocRemuneracao(UBound6(LocRemuneracao, 1)).campo1 = snpWk("cdVerba").Value
                    LocRemuneracao(UBound6(LocRemuneracao, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                    ' A null operation becomes "+", so every element carries an operator sign even
                    ' when the column was never filled.
                    LocRemuneracao(UBound6(LocRemuneracao, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                    ' A null InValor becomes a single space rather than being left null.
                    LocRemuneracao(UBound6(LocRemuneracao, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                    ' The row count and the current row both follow the array's upper bound. After
                    ' the third record in the example above, the grid has 3 rows and row 3 is
                    ' current.
                    tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
                    tgrRemuneracao.RowIndex = UBound6(LocRemuneracao, 1)
                    ' MoveNext stays last in the loop body because all fields above are read from
                    ' the current record before the cursor advances.
                    snpWk.MoveNext
                Loop
                ' The final size is set once more after the loop, and Refresh(0) then redraws the
                ' grid with all rows present.
                tgrRemuneracao.Rows = UBound6(LocRemuneracao, 1)
                tgrRemuneracao.Refresh(0)
                ' This call is made in both branches, so the grid gets the same last step whether
                ' records were read or a new line was added.
                supTGPosicionaUltimaLinha(tgrRemuneracao)
            Else
                ' This runs when the group has no records, while LocControle holds "Remuneracao".
                ' The grid then gets the same final call as in the filled case.
                IncluiNovaLinha
                supTGPosicionaUltimaLinha(tgrRemuneracao)
            End If

            ' snpWk is closed only on the path where the query opened. The same variable is then
            ' passed to supCreateRecordset for the next group.
            snpWk.Close

            ' The cdTipo 10 group repeats the same steps into LocBeneficio and TgrBeneficio. Each
            ' following group is nested one level deeper than the one before it.
            glbSQL = "SELECT * FROM SiprevVerbas"
            glbSQL = glbSQL & " where cdTipo = 10 "
            glbSQL = glbSQL & " ORDER BY cdVerba "
            ' This is reached only after the cdTipo 9 group was read. A result other than True
            ' here skips groups 10 through 20 and leaves snpWk as supCreateRecordset left it.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                ' This label is in place for the IncluiNovaLinha call when no cdTipo 10 record
                ' exists.
                LocControle = "Beneficio"
                If Not snpWk.EOF Then
                    Do While Not snpWk.EOF
                        ' Same append rule as the first group: one new element per record, written
                        ' at the new upper bound.
                        ReDim Preserve LocBeneficio(0 To UBound6(LocBeneficio, 1) + 1)
                        LocBeneficio(UBound6(LocBeneficio, 1)).campo1 = snpWk("cdVerba").Value
                        LocBeneficio(UBound6(LocBeneficio, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                        ' Same defaults as the first group: a null operation becomes "+" and a
                        ' null InValor becomes " ".
                        LocBeneficio(UBound6(LocBeneficio, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                        LocBeneficio(UBound6(LocBeneficio, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                        ' The grid size follows LocBeneficio's upper bound, so array and grid stay
                        ' in step as records are added.
                        TgrBeneficio.Rows = UBound6(LocBeneficio, 1)
                        TgrBeneficio.RowIndex = UBound6(LocBeneficio, 1)
                        snpWk.MoveNext
                    Loop
                    TgrBeneficio.Rows = UBound6(LocBeneficio, 1)
                    TgrBeneficio.Refresh(0)
                    supTGPosicionaUltimaLinha(TgrBeneficio)
                Else
                    IncluiNovaLinha
                    supTGPosicionaUltimaLinha(TgrBeneficio)
                End If

                ' Closed before snpWk is reopened for cdTipo 11.
                snpWk.Close

                ' The cdTipo 11 group goes into LocPessoal and tgrPessoal.
                glbSQL = "SELECT * FROM SiprevVerbas"
                glbSQL = glbSQL & " where cdTipo = 11 "
                glbSQL = glbSQL & " ORDER BY cdVerba "
                ' Runs only when the queries for cdTipo 9 and 10 both succeeded.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                    LocControle = "Pessoal"
                    If Not snpWk.EOF Then
                        Do While Not snpWk.EOF
                            ' Each record adds one element to LocPessoal, keeping the earlier
                            ' ones.
                            ReDim Preserve LocPessoal(0 To UBound6(LocPessoal, 1) + 1)
                            LocPessoal(UBound6(LocPessoal, 1)).campo1 = snpWk("cdVerba").Value
                            LocPessoal(UBound6(LocPessoal, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                            LocPessoal(UBound6(LocPessoal, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                            LocPessoal(UBound6(LocPessoal, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                            ' tgrPessoal's row count tracks LocPessoal's upper bound on every
                            ' pass.
                            tgrPessoal.Rows = UBound6(LocPessoal, 1)
                            tgrPessoal.RowIndex = UBound6(LocPessoal, 1)
                            snpWk.MoveNext
                        Loop
                        tgrPessoal.Rows = UBound6(LocPessoal, 1)
                        tgrPessoal.Refresh(0)
                        supTGPosicionaUltimaLinha(tgrPessoal)
                    Else
                        IncluiNovaLinha
                        supTGPosicionaUltimaLinha(tgrPessoal)
                    End If

                    ' Closed before the cdTipo 12 query reuses the variable.
                    snpWk.Close

                    ' The cdTipo 12 group goes into LocPatronal and tgrPatronal.
                    glbSQL = "SELECT * FROM SiprevVerbas"
                    glbSQL = glbSQL & " where cdTipo = 12 "
                    glbSQL = glbSQL & " ORDER BY cdVerba "
                    ' Runs only when the three earlier queries succeeded.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                        LocControle = "Patronal"
                        If Not snpWk.EOF Then
                            Do While Not snpWk.EOF
                                ' One new LocPatronal element per record, written at the new upper
                                ' bound.
                                ReDim Preserve LocPatronal(0 To UBound6(LocPatronal, 1) + 1)
                                LocPatronal(UBound6(LocPatronal, 1)).campo1 = snpWk("cdVerba").Value
                                LocPatronal(UBound6(LocPatronal, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                LocPatronal(UBound6(LocPatronal, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                LocPatronal(UBound6(LocPatronal, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                tgrPatronal.Rows = UBound6(LocPatronal, 1)
                                tgrPatronal.RowIndex = UBound6(LocPatronal, 1)
                                snpWk.MoveNext
                            Loop
                            ' After the loop, the row count is set again and the grid is refreshed
                            ' before the final call.
                            tgrPatronal.Rows = UBound6(LocPatronal, 1)
                            tgrPatronal.Refresh(0)
                            supTGPosicionaUltimaLinha(tgrPatronal)
                        Else
                            IncluiNovaLinha
                            supTGPosicionaUltimaLinha(tgrPatronal)
                        End If

                        ' Closed before the cdTipo 13 query.
                        snpWk.Close

                        ' The cdTipo 13 group goes into LocBasePatronal and tgrBasePatronal.
                        glbSQL = "SELECT * FROM SiprevVerbas"
                        glbSQL = glbSQL & " where cdTipo = 13 "
                        glbSQL = glbSQL & " ORDER BY cdVerba "
                        ' Runs only when the queries for cdTipo 9 through 12 all succeeded.
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                            LocControle = "BasePatronal"
                            If Not snpWk.EOF Then
                                Do While Not snpWk.EOF
                                    ' Appends to LocBasePatronal with the same index rule as the
                                    ' other groups.
                                    ReDim Preserve LocBasePatronal(0 To UBound6(LocBasePatronal, 1) + 1)
                                    LocBasePatronal(UBound6(LocBasePatronal, 1)).campo1 = snpWk("cdVerba").Value
                                    LocBasePatronal(UBound6(LocBasePatronal, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                    LocBasePatronal(UBound6(LocBasePatronal, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                    LocBasePatronal(UBound6(LocBasePatronal, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                    tgrBasePatronal.Rows = UBound6(LocBasePatronal, 1)
                                    tgrBasePatronal.RowIndex = UBound6(LocBasePatronal, 1)
                                    snpWk.MoveNext
                                Loop
                                tgrBasePatronal.Rows = UBound6(LocBasePatronal, 1)
                                tgrBasePatronal.Refresh(0)
                                supTGPosicionaUltimaLinha(tgrBasePatronal)
                            Else
                                IncluiNovaLinha
                                supTGPosicionaUltimaLinha(tgrBasePatronal)
                            End If

                            ' Closed before the cdTipo 14 query.
                            snpWk.Close

                            ' The cdTipo 14 group goes into LocVlDevServPens and
                            ' trgDevContServPens, while LocControle is set to "VlDevContrib" for
                            ' it.
                            glbSQL = "SELECT * FROM SiprevVerbas"
                            glbSQL = glbSQL & " where cdTipo = 14 "
                            glbSQL = glbSQL & " ORDER BY cdVerba "
                            ' Runs only when the five earlier queries succeeded.
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                LocControle = "VlDevContrib"
                                If Not snpWk.EOF Then
                                    Do While Not snpWk.EOF
                                        ' One new LocVlDevServPens element per record, written at
                                        ' the new upper bound.
                                        ReDim Preserve LocVlDevServPens(0 To UBound6(LocVlDevServPens, 1) + 1)
                                        LocVlDevServPens(UBound6(LocVlDevServPens, 1)).campo1 = snpWk("cdVerba").Value
                                        LocVlDevServPens(UBound6(LocVlDevServPens, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                        LocVlDevServPens(UBound6(LocVlDevServPens, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                        LocVlDevServPens(UBound6(LocVlDevServPens, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                        ' trgDevContServPens is sized from LocVlDevServPens, not
                                        ' from a same-named array, so both names must change
                                        ' together.
                                        trgDevContServPens.Rows = UBound6(LocVlDevServPens, 1)
                                        trgDevContServPens.RowIndex = UBound6(LocVlDevServPens, 1)
                                        snpWk.MoveNext
                                    Loop
                                    trgDevContServPens.Rows = UBound6(LocVlDevServPens, 1)
                                    trgDevContServPens.Refresh(0)
                                    supTGPosicionaUltimaLinha(trgDevContServPens)
                                Else
                                    IncluiNovaLinha
                                    supTGPosicionaUltimaLinha(trgDevContServPens)
                                End If

                                ' Closed before the cdTipo 15 query.
                                snpWk.Close

                                ' The cdTipo 15 group goes into LocVlDifContrib and trgDifContrib.
                                glbSQL = "SELECT * FROM SiprevVerbas"
                                glbSQL = glbSQL & " where cdTipo = 15 "
                                glbSQL = glbSQL & " ORDER BY cdVerba "
                                ' Runs only when the queries for cdTipo 9 through 14 all
                                ' succeeded.
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                    LocControle = "VlDifContrib"
                                    If Not snpWk.EOF Then
                                        Do While Not snpWk.EOF
                                            ' Appends to LocVlDifContrib with the same rule as
                                            ' every other group.
                                            ReDim Preserve LocVlDifContrib(0 To UBound6(LocVlDifContrib, 1) + 1)
                                            LocVlDifContrib(UBound6(LocVlDifContrib, 1)).campo1 = snpWk("cdVerba").Value
                                            LocVlDifContrib(UBound6(LocVlDifContrib, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                            LocVlDifContrib(UBound6(LocVlDifContrib, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                            LocVlDifContrib(UBound6(LocVlDifContrib, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                            trgDifContrib.Rows = UBound6(LocVlDifContrib, 1)
                                            trgDifContrib.RowIndex = UBound6(LocVlDifContrib, 1)
                                            snpWk.MoveNext
                                        Loop
                                        trgDifContrib.Rows = UBound6(LocVlDifContrib, 1)
                                        trgDifContrib.Refresh(0)
                                        supTGPosicionaUltimaLinha(trgDifContrib)
                                    Else
                                        IncluiNovaLinha
                                        supTGPosicionaUltimaLinha(trgDifContrib)
                                    End If

                                    ' Closed before the cdTipo 16 query.
                                    snpWk.Close

                                    ' The cdTipo 16 group goes into LocBaseCalculo and
                                    ' trgBaseCalculo.
                                    glbSQL = "SELECT * FROM SiprevVerbas"
                                    glbSQL = glbSQL & " where cdTipo = 16 "
                                    glbSQL = glbSQL & " ORDER BY cdVerba "
                                    ' Runs only when the seven earlier queries succeeded.
                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                        LocControle = "BaseCalculo"
                                        If Not snpWk.EOF Then
                                            Do While Not snpWk.EOF
                                                ' One new LocBaseCalculo element per record.
                                                ReDim Preserve LocBaseCalculo(0 To UBound6(LocBaseCalculo, 1) + 1)
                                                LocBaseCalculo(UBound6(LocBaseCalculo, 1)).campo1 = snpWk("cdVerba").Value
                                                LocBaseCalculo(UBound6(LocBaseCalculo, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                                LocBaseCalculo(UBound6(LocBaseCalculo, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                                LocBaseCalculo(UBound6(LocBaseCalculo, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                                trgBaseCalculo.Rows = UBound6(LocBaseCalculo, 1)
                                                trgBaseCalculo.RowIndex = UBound6(LocBaseCalculo, 1)
                                                snpWk.MoveNext
                                            Loop
                                            trgBaseCalculo.Rows = UBound6(LocBaseCalculo, 1)
                                            trgBaseCalculo.Refresh(0)
                                            supTGPosicionaUltimaLinha(trgBaseCalculo)
                                        Else
                                            IncluiNovaLinha
                                            supTGPosicionaUltimaLinha(trgBaseCalculo)
                                        End If

                                        ' Closed before the cdTipo 17 query.
                                        snpWk.Close

                                        ' The cdTipo 17 group goes into LocDecTerceiro and
                                        ' trgDecimoTerceiro. It is the only group that turns
                                        ' InValor into a word.
                                        glbSQL = "SELECT * FROM SiprevVerbas"
                                        glbSQL = glbSQL & " where cdTipo = 17 "
                                        glbSQL = glbSQL & " ORDER BY cdVerba "
                                        ' Runs only when the queries for cdTipo 9 through 16 all
                                        ' succeeded.
                                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                            ' This label holds a non-ASCII character, unlike the
                                            ' other labels.
                                            LocControle = "13º Salario"
                                            If Not snpWk.EOF Then
                                                Do While Not snpWk.EOF
                                                    ReDim Preserve LocDecTerceiro(0 To UBound6(LocDecTerceiro, 1) + 1)
                                                    LocDecTerceiro(UBound6(LocDecTerceiro, 1)).campo1 = snpWk("cdVerba").Value
                                                    LocDecTerceiro(UBound6(LocDecTerceiro, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                                    ' The operation gets the same "+" default as the
                                                    ' other groups.
                                                    LocDecTerceiro(UBound6(LocDecTerceiro, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                                    ' Here InValor is mapped instead of copied: "I"
                                                    ' becomes "Integral".
                                                    If snpWk("InValor").Value = "I" Then
                                                        LocDecTerceiro(UBound6(LocDecTerceiro, 1)).campo4 = "Integral"
                                                    End If
                                                    ' "M" becomes "Mensal". Any other non-null value
                                                    ' matches none of the three tests, so campo4 keeps
                                                    ' whatever the new element held after ReDim
                                                    ' Preserve.
                                                    If snpWk("InValor").Value = "M" Then
                                                        LocDecTerceiro(UBound6(LocDecTerceiro, 1)).campo4 = "Mensal"
                                                    End If
                                                    ' A null InValor takes this branch. Since null is
                                                    ' already established here, the inner If always
                                                    ' yields " ", the same default the other groups use.
                                                    If modRotinas.IsNull(snpWk("InValor").Value) Then
                                                        LocDecTerceiro(UBound6(LocDecTerceiro, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                                    End If

                                                    ' The grid is sized after campo4 is decided, in the
                                                    ' same order as the other groups.
                                                    trgDecimoTerceiro.Rows = UBound6(LocDecTerceiro, 1)
                                                    trgDecimoTerceiro.RowIndex = UBound6(LocDecTerceiro, 1)
                                                    snpWk.MoveNext
                                                Loop
                                                trgDecimoTerceiro.Rows = UBound6(LocDecTerceiro, 1)
                                                trgDecimoTerceiro.Refresh(0)
                                                supTGPosicionaUltimaLinha(trgDecimoTerceiro)
                                            Else
                                                IncluiNovaLinha
                                                supTGPosicionaUltimaLinha(trgDecimoTerceiro)
                                            End If

                                            ' Closed before the cdTipo 18 query.
                                            snpWk.Close

                                            ' The cdTipo 18 group goes into LocRemunBruta and
                                            ' trgRemBruta.
                                            glbSQL = "SELECT * FROM SiprevVerbas"
                                            glbSQL = glbSQL & " where cdTipo = 18 "
                                            glbSQL = glbSQL & " ORDER BY cdVerba "
                                            ' Runs only when the queries for cdTipo 9 through 17
                                            ' all succeeded.
                                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                                LocControle = "RemBruta"
                                                If Not snpWk.EOF Then
                                                    Do While Not snpWk.EOF
                                                        ' One new LocRemunBruta element per record, written
                                                        ' at the new upper bound.
                                                        ReDim Preserve LocRemunBruta(0 To UBound6(LocRemunBruta, 1) + 1)
                                                        LocRemunBruta(UBound6(LocRemunBruta, 1)).campo1 = snpWk("cdVerba").Value
                                                        LocRemunBruta(UBound6(LocRemunBruta, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                                        LocRemunBruta(UBound6(LocRemunBruta, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                                        LocRemunBruta(UBound6(LocRemunBruta, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                                        trgRemBruta.Rows = UBound6(LocRemunBruta, 1)
                                                        trgRemBruta.RowIndex = UBound6(LocRemunBruta, 1)
                                                        snpWk.MoveNext
                                                    Loop
                                                    trgRemBruta.Rows = UBound6(LocRemunBruta, 1)
                                                    trgRemBruta.Refresh(0)
                                                    supTGPosicionaUltimaLinha(trgRemBruta)
                                                Else
                                                    IncluiNovaLinha
                                                    supTGPosicionaUltimaLinha(trgRemBruta)
                                                End If

                                                ' Closed before the cdTipo 19 query.
                                                snpWk.Close

                                                ' The cdTipo 19 group goes into LocRemunCargo and
                                                ' trgRemCargo.
                                                glbSQL = "SELECT * FROM SiprevVerbas"
                                                glbSQL = glbSQL & " where cdTipo = 19 "
                                                glbSQL = glbSQL & " ORDER BY cdVerba "
                                                ' Runs only when the ten earlier queries succeeded.
                                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                                    LocControle = "RemCargo"
                                                    If Not snpWk.EOF Then
                                                        Do While Not snpWk.EOF
                                                            ' Appends to LocRemunCargo with the same index rule.
                                                            ReDim Preserve LocRemunCargo(0 To UBound6(LocRemunCargo, 1) + 1)
                                                            LocRemunCargo(UBound6(LocRemunCargo, 1)).campo1 = snpWk("cdVerba").Value
                                                            LocRemunCargo(UBound6(LocRemunCargo, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                                            LocRemunCargo(UBound6(LocRemunCargo, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                                            LocRemunCargo(UBound6(LocRemunCargo, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                                            trgRemCargo.Rows = UBound6(LocRemunCargo, 1)
                                                            trgRemCargo.RowIndex = UBound6(LocRemunCargo, 1)
                                                            snpWk.MoveNext
                                                        Loop
                                                        trgRemCargo.Rows = UBound6(LocRemunCargo, 1)
                                                        trgRemCargo.Refresh(0)
                                                        supTGPosicionaUltimaLinha(trgRemCargo)
                                                    Else
                                                        IncluiNovaLinha
                                                        supTGPosicionaUltimaLinha(trgRemCargo)
                                                    End If

                                                    ' Closed before the last query.
                                                    snpWk.Close

                                                    ' The last group, cdTipo 20, goes into LocRemunContr
                                                    ' and trgRemContr.
                                                    glbSQL = "SELECT * FROM SiprevVerbas"
                                                    glbSQL = glbSQL & " where cdTipo = 20 "
                                                    glbSQL = glbSQL & " ORDER BY cdVerba "
                                                    ' Reached only when all eleven earlier queries
                                                    ' succeeded, so any earlier query that does not
                                                    ' succeed leaves this grid unfilled.
                                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContinuo, glbPlataforma, snpWk) = True Then
                                                        LocControle = "RemContr"
                                                        If Not snpWk.EOF Then
                                                            Do While Not snpWk.EOF
                                                                ' One new LocRemunContr element per record, written
                                                                ' at the new upper bound.
                                                                ReDim Preserve LocRemunContr(0 To UBound6(LocRemunContr, 1) + 1)
                                                                LocRemunContr(UBound6(LocRemunContr, 1)).campo1 = snpWk("cdVerba").Value
                                                                LocRemunContr(UBound6(LocRemunContr, 1)).campo2 = Procuraverba(snpWk("cdVerba").Value, " ")
                                                                LocRemunContr(UBound6(LocRemunContr, 1)).campo3 = If(modRotinas.IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                                                LocRemunContr(UBound6(LocRemunContr, 1)).campo4 = If(modRotinas.IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                                                ' trgRemContr's size and current row follow
                                                                ' LocRemunContr's upper bound, as in every other
                                                                ' group.
                                                                trgRemContr.Rows = UBound6(LocRemunContr, 1)
                                                                trgRemContr.RowIndex = UBound6(LocRemunContr, 1)
                                                                snpWk.MoveNext
                                                            Loop
                                                            trgRemContr.Rows = UBound6(LocRemunContr, 1)
                                                            trgRemContr.Refresh(0)
                                                            supTGPosicionaUltimaLinha(trgRemContr)
                                                        Else
                                                            IncluiNovaLinha
                                                            supTGPosicionaUltimaLinha(trgRemContr)
                                                        End If

                                                        ' After this close no further group is read, and the
                                                        ' nested Ifs unwind to the end of the method.
                                                        snpWk.Close

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#End Region

End Class
