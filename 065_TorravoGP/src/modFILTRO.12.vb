' Clears stored filter results when the data that filters depend on changes. Each routine builds a
' query for the distinct filter codes whose conditions reference certain tables or fields. It
' opens that query through supCreateRecordset into the global glbSnapShot. It then calls
' FiltroResultadoDeleta once per code and closes the recordset. Both routines write the
' module-level locSqlFiltro and read results from glbSnapShot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.SUMensagem
Imports SULibrary.SUTexto
Imports SULibrary.ConstantesDeNegocioSTP
Imports SULibrary.DAO
Imports SULibrary.Utils
Imports SULibrary.UtilsGO

Partial Public Module modFILTRO

      Public Sub DeletaFiltroResultado(PMatricula, pSqContrato, PTabela, pParametros)

            ' The table name is compared case-insensitively. A name matching no case deletes
            ' nothing.
            Select Case UCase(PTabela)

                Case UCase("Var_TiposDeCadastro")
                    'Deleta Filtro resultado para estas filtro
                    locSqlFiltro = "Select distinct cdFiltro from FiltroCondicao"
                    ' pParametros is appended to the literal VAR_TABELA, with single quotes
                    ' doubled so it stays inside the SQL string; for example "5" gives
                    ' 'VAR_TABELA5'. Only the column is uppercased, so a value with lowercase
                    ' letters matches no row.
                    locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'VAR_TABELA" & Replace(pParametros & "", "'", "''") & "'"
                    ' Rows are walked and the recordset closed only when the query opened
                    ' successfully.
                    If supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetReadOnly, glbPlataforma) Then
                        Do While Not glbSnapShot.EOF
                            ' Zeros are passed instead of the caller's matricula and contract.
                            FiltroResultadoDeleta(0, 0, glbSnapShot("cdFiltro").Value)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If

                ' This uses the same query and zero arguments as the Var_TiposDeCadastro case.
                Case UCase("Var_CampoBoletim")
                    'Deleta Filtro resultado para estas filtro
                    locSqlFiltro = "Select distinct cdFiltro from FiltroCondicao"
                    locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'VAR_TABELA" & Replace(pParametros & "", "'", "''") & "'"
                    If supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetReadOnly, glbPlataforma) Then
                        Do While Not glbSnapShot.EOF
                            FiltroResultadoDeleta(0, 0, glbSnapShot("cdFiltro").Value)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If

                Case UCase("Var_Tabela")
                    'Deleta Filtro resultado para estas filtro
                    locSqlFiltro = "Select distinct cdFiltro from FiltroCondicao"
                    locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'VAR_TABELA" & Replace(pParametros & "", "'", "''") & "'"
                    If supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetReadOnly, glbPlataforma) Then
                        Do While Not glbSnapShot.EOF
                            ' Unlike the two cases above, the caller's PMatricula and pSqContrato
                            ' are forwarded for each filter code.
                            FiltroResultadoDeleta(PMatricula, pSqContrato, glbSnapShot("cdFiltro").Value)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If

                Case UCase("HistoricoAfastamento"), UCase("MovimentoFixo"), UCase("MovimentoVariavel"), UCase("MovimentoAtoLegal"), _
                     UCase("MovimentoFrequencia"), UCase("HistoricoFaixaTempo"), UCase("HistoricoFaixaTempoConcessao")

                    'Deleta Filtro resultado para estas filtro
                    locSqlFiltro = "Select distinct cdFiltro from FiltroCondicao"
                    ' The column is not wrapped in UPPER here, so only rows whose stored nmTabela
                    ' is already uppercase, such as 'MOVIMENTOFIXO', are matched.
                    locSqlFiltro = locSqlFiltro & " Where nmTabela = '" & UCase(PTabela) & "'"
                    If supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetReadOnly, glbPlataforma) Then
                        Do While Not glbSnapShot.EOF
                            FiltroResultadoDeleta(PMatricula, pSqContrato, glbSnapShot("cdFiltro").Value)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If

            End Select

    End Sub

    ''' <summary>
    ''' Takes no arguments and targets a fixed set of tables, passing zeros for every filter found.
    ''' </summary>
    Public Sub DeletaFiltroResultadoCalculo()

        'Deleta Filtro resultado para todos filtro
        locSqlFiltro = "Select distinct cdFiltro from FiltroCondicao"
        locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'MOVIMENTOFIXO'"
        locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'MOVIMENTOVARIAVEL'"
        locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'FERIAS'"
        locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'PERIODOAQUISICAO'"
        locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'PERIODOCONCESSAO'"
        ' The parentheses tie the field test to FUNCIONARIO only. The other tables match whatever
        ' field the condition uses.
        locSqlFiltro = locSqlFiltro & " or ( UPPER(nmTabela) = 'FUNCIONARIO'"
        locSqlFiltro = locSqlFiltro & " and ( UPPER(nmCampo) = 'INCONTRIBUICAOSINDICAL'"
        locSqlFiltro = locSqlFiltro & " or  UPPER(nmCampo) = 'NRSEQUENCIAFAIXA'))"

        If supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetReadOnly, glbPlataforma) Then
            Do While Not glbSnapShot.EOF
                ' Each distinct filter code is deleted once, with zero matricula and contract.
                FiltroResultadoDeleta(0, 0, glbSnapShot("cdFiltro").Value)
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

    End Sub

End Module
