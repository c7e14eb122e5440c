' Builds a condensed employment-link history for one employee contract in a work table named by
' the caller. The single function copies the contract's HistoricoVinculo rows into that table,
' adds entry and exit date columns, and empties the table. It then refills the table from a
' snapshot it read earlier, keeping one row each time the link code changes. A second pass sets
' each row's exit date from the next start date or the employee's rescission date. Queries go
' through supCreateRecordset with glbSQL, and the date lookups come from
' BuscaInformacaoFuncionario.
Imports GP.Dominio
Imports GP.Global
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modGPLIB
    ''' <summary>
    ''' PMat and pSq are concatenated into the SQL unquoted, so they must be numeric text. PTabela
    ''' must not exist yet, because SELECT INTO creates it. The result is True only when both passes
    ''' finish.
    ''' </summary>
    Function SubGeraHistVinculoSintetico(PMat As String, pSq As String, PTabela As String) As Boolean
        Dim rsLoc As DAORecordset
        Dim lngRet As Integer
        Dim intCodC As Short

        ' Every Exit Function below leaves this False, even when the work table is already partly
        ' built.
        SubGeraHistVinculoSintetico = False

        glbSQL = "Select * "
        glbSQL = glbSQL & " into " & PTabela
        glbSQL = glbSQL & " from HistoricoVinculo"
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato =" & pSq

        lngRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        ' Success here means lngRet = -1 (True), since Not -1 = 0; any other return skips the rest
        ' of the work.
        If (Not lngRet) = 0 Then

            ' Holds the link code of the last row written; 0 means no row has been written yet.
            intCodC = 0

            'Gera coluna dt_Entrada
            glbSQL = "ALTER TABLE " & PTabela
            glbSQL = glbSQL & " ADD COLUMN dtEntrada DateTime"

            ' The results of both ALTER statements are not checked, so a failure only shows later,
            ' when the INSERTs name these columns.
            lngRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            'Gera coluna dt_Saida
            glbSQL = "ALTER TABLE " & PTabela
            glbSQL = glbSQL & " ADD COLUMN dtSaida DateTime"

            lngRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

            glbSQL = "select * from " & PTabela
            ' Rows are ordered by start date so that a change of link code between neighbouring
            ' rows marks a new period.
            glbSQL = glbSQL & " order by DtInicio, cdVinculoEmpregaticio"

            ' The snapshot holds its rows after the DELETE below, so the table can be emptied and
            ' rebuilt from this copy.
            lngRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsLoc)

            If (Not lngRet) = 0 Then

                glbSQL = "DELETE from " & PTabela

                lngRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                If (Not lngRet) = 0 Then

                    glbSQL = "ALTER TABLE " & PTabela & " WITH NOCHECK ADD"
                    glbSQL = glbSQL + " CONSTRAINT IDX" & PTabela & " PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & " (cdMatricula,sqContrato,dtInicio,cdVinculoEmpregaticio) ON [PRIMARY]"

                    ' The key covers contract, start date and link code; its return value is not
                    ' tested.
                    lngRet = supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                    If rsLoc.EOF = False Then

                        Do While rsLoc.EOF = False

                            ' A row is written only on the first record or when the code differs
                            ' from the previous one. For example, (Jan 1, V1), (Mar 1, V1), (Jun
                            ' 1, V2) gives two rows: V1 from Jan 1 and V2 from Jun 1.
                            If intCodC = 0 Or intCodC <> rsLoc("cdVinculoEmpregaticio").Value Then

                                If intCodC = 0 Then

                                    ' The first period's entry date is the admission date, not its
                                    ' own start date.
                                    glbItemSelect = BuscaInformacaoFuncionario(rsLoc("cdMatricula").Value, rsLoc("Sqcontrato").Value, "dtAdmissao")

                                    glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,cdVinculoEmpregaticio,DtInicio,dtEntrada,dtSaida)"
                                    glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                                    glbSQL = glbSQL & rsLoc("cdVinculoEmpregaticio").Value & " ,#" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "# ,"
                                    glbSQL = glbSQL & "#" & Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#, Null"
                                    glbSQL = glbSQL + " )"

                                    lngRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                                    If Not lngRet Then Exit Function
                                Else

                                    glbSQL = " INSERT INTO  " & PTabela & " (cdMatricula,sqContrato,cdVinculoEmpregaticio,DtInicio,dtEntrada,dtSaida)"
                                    glbSQL = glbSQL & " values (" & PMat & " ," & pSq & " ,"
                                    glbSQL = glbSQL & rsLoc("cdVinculoEmpregaticio").Value & " ,#" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "# ,"
                                    ' Later periods enter on their own start date.
                                    glbSQL = glbSQL & "#" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#, Null"
                                    glbSQL = glbSQL + " )"

                                    lngRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                                    ' A failed insert ends the function with False and leaves the
                                    ' table partly filled.
                                    If Not lngRet Then Exit Function

                                End If

                                ' Updating the code only when a row is written lets a run of
                                ' repeated codes collapse into its first row.
                                intCodC = rsLoc("cdVinculoEmpregaticio").Value

                            End If

                            rsLoc.MoveNext()

                        Loop

                    End If

                    rsLoc.Close()

                    glbSQL = "select * from " & PTabela
                    ' The second pass reads the rebuilt rows; each row finds its exit date
                    ' independently.
                    glbSQL = glbSQL & " order by cdVinculoEmpregaticio, DtInicio"

                    lngRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsLoc)

                    If (Not lngRet) = 0 Then

                        If rsLoc.EOF = False Then

                            Do While rsLoc.EOF = False

                                ' This looks for any start date later than the current row's in
                                ' the same contract, whatever its link code. There is no ORDER BY,
                                ' so whichever matching row is returned first is used.
                                glbSQL = " select top 1 dtInicio from " & PTabela
                                glbSQL = glbSQL & " WHERE cdmatricula = " & rsLoc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqcontrato = " & rsLoc("Sqcontrato").Value
                                glbSQL = glbSQL & "   and dtInicio > #" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                                ' No recordset argument is passed; the result is read from
                                ' glbSnapShot below.
                                lngRet = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)

                                If Not lngRet Then Exit Function

                                If glbSnapShot.EOF = False Then

                                    ' The exit date is the day before the next start. In the
                                    ' example above, V1 starting Jan 1 gets exit May 31, because
                                    ' V2 starts Jun 1.
                                    glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(DateAdd6("d", -1, glbSnapShot("dtInicio").Value), "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " WHERE cdmatricula = " & rsLoc("cdMatricula").Value
                                    glbSQL = glbSQL & "   and sqcontrato = " & rsLoc("Sqcontrato").Value
                                    glbSQL = glbSQL & "   and cdVinculoEmpregaticio = " & rsLoc("cdVinculoEmpregaticio").Value
                                    glbSQL = glbSQL & "   and dtInicio =  #" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                                    lngRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                                Else

                                    ' When no later start exists, this is the last period, so its
                                    ' exit date comes from the employee's rescission date.
                                    glbItemSelect = BuscaInformacaoFuncionario(rsLoc("cdMatricula").Value, rsLoc("Sqcontrato").Value, "dtRescisao")

                                    'SE A DATA DE RESCISAO ESTIVER DIFERENTE DO VAZIO, CARREGA ESTA INFORMACAO NO CAMPO! SE NAO, SETA O CAMPO COM VAZIO
                                    If IsDate6(glbItemSelect) = True Then

                                        glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(glbItemSelect, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " WHERE cdmatricula = " & rsLoc("cdMatricula").Value
                                        glbSQL = glbSQL & "   and sqcontrato = " & rsLoc("Sqcontrato").Value
                                        glbSQL = glbSQL & "   and cdVinculoEmpregaticio = " & rsLoc("cdVinculoEmpregaticio").Value
                                        glbSQL = glbSQL & "   and dtInicio =  #" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                                        lngRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                                    Else

                                        glbSQL = "UPDATE " & PTabela & " set dtSaida = Null"
                                        glbSQL = glbSQL & " WHERE cdmatricula = " & rsLoc("cdMatricula").Value
                                        glbSQL = glbSQL & "   and sqcontrato = " & rsLoc("Sqcontrato").Value
                                        glbSQL = glbSQL & "   and cdVinculoEmpregaticio = " & rsLoc("cdVinculoEmpregaticio").Value
                                        glbSQL = glbSQL & "   and dtInicio =  #" & Format6(rsLoc("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                                        lngRet = supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                                    End If
                                End If

                                ' glbSnapShot is closed on each iteration, before the next lookup
                                ' reuses it.
                                glbSnapShot.Close()

                                rsLoc.MoveNext()

                            Loop

                        End If

                        rsLoc.Close()

                        ' True is set only here, after both passes have run.
                        SubGeraHistVinculoSintetico = True

                    End If

                End If

            End If

        End If

    End Function

End Module
