' Lookup, validation and link-maintenance routines for licitation processes, price surveys,
' contracts and gestora units (UG), all built by concatenating SQL text from the parameters. The
' check routines mostly open a read-only recordset through supCreateRecordset on the shared
' glbDatabase, glbDataBaseODBC and glbPlataforma connection, test EOF, close it and turn the
' outcome into a Boolean, showing a supSMsgBox message when a rule fails. Write routines send
' INSERT, DELETE or UPDATE text through the Consulta recordset type instead. Several queries join
' PERMISSAOUSUARIOxUG on glbCdUsuario with InPossuiPermissao = -1, so what is found depends on the
' user's UG permissions. Errors, caught by Try or On Error, go through supRetornaErroTraduzido and
' leave the function's preset result.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modLCUG

#Region "Declaração de Variáveis"

#End Region

    '----- Função criada para permitir que o usuário busque Processos com base em uma determinada modalidade
    Public Function funConsultaModalidade(ByVal parNrModalidade As Integer, ByVal parCdTipoModalidade() As Short, ByVal parAnoProcesso As Short, ByVal parcdTipoProcesso As Short, Optional ByVal parinRegistroPreco As Short = 0) As Integer

        ' Fills the glb* lookup globals, opens the shared table lookup and returns the picked
        ' nrProcesso, or 0 when nothing is picked or an error occurs.
        Dim locIndice As Short

        Try

            ' Preset result, kept when the user picks nothing or the lookup fails.
            funConsultaModalidade = 0

            ' glbCampo, glbNomeColunas and glbTamanhoColunas describe the same four columns in the
            ' same order, so a column added to the SELECT must be added to all three.
            glbTituloConsulta = "Consulta Processos"
            glbNomeTabela = "ProcessoLicitatorio"
            glbCampo = "cdUnidadeGestora dtAnoProcesso nrProcesso daObjeto"
            glbNomeColunas = "[UG] [Ano] [Processo] [Objeto]"
            glbTamanhoColunas = "[04] [06] [08] [50]"
            glbRetorno = "nrProcesso"
            ' RIGHT('0000' + CAST(... AS VARCHAR), 4) left-pads the UG code to four characters,
            ' e.g. 7 becomes '0007' and 1234 stays '1234'; cdTipoModalidade and nrModalidade are
            ' selected but not listed in the visible columns.
            glbSQL = "SELECT RIGHT('0000' + CAST(ProcessoLicitatorio.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, dtAnoProcesso,nrProcesso,daObjeto,cdTipoModalidade,nrModalidade "
            glbSQL = glbSQL & " FROM ProcessoLicitatorio "
            glbSQL = glbSQL & " INNER JOIN PERMISSAOUSUARIOxUG ON" 'Utiliza a tabela de permissão do usuário em unidades Gestoras
            glbSQL = glbSQL & " PERMISSAOUSUARIOxUG.cdUnidadeGestora = ProcessoLicitatorio.cdUnidadeGestora"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & parcdTipoProcesso
            glbSQL = glbSQL & " AND ("

            ' Starts at index 1, so element 0 of parCdTipoModalidade is never used; callers must
            ' fill at least index 1 so the trim below removes a trailing OR.
            For locIndice = 1 To VB6ArrayMethods.UBound6(parCdTipoModalidade, 1)

                ' Each modality code adds one OR term, e.g. codes 3 and 5 give " cdTipoModalidade
                ' = 3 OR cdTipoModalidade = 5 OR".
                glbSQL = glbSQL & " cdTipoModalidade = " & parCdTipoModalidade(locIndice) & " OR"

            Next

            ' Cuts the last three characters, the " OR" left by the final loop pass, so the
            ' parenthesised group closes on a complete condition.
            glbSQL = Left(glbSQL, VB6Methods.Len6(glbSQL) - 3)

            glbSQL = glbSQL & " )"
            ' The modality number is matched alongside the OR group, so a process must have one of
            ' the listed types and exactly this number.
            glbSQL = glbSQL & " AND nrModalidade = " & parNrModalidade

            ' Zero means no price-registry filter; any other value is matched literally.
            If parinRegistroPreco <> 0 Then
                glbSQL = glbSQL & " AND inRegistroPreco = " & parinRegistroPreco
            End If
            ' Restricts the list to UGs the current user holds permission on, the same rule
            ' funConsisteNumeroProcesso applies when a number is typed in.
            glbSQL = glbSQL & " AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " AND PERMISSAOUSUARIOxUG.InPossuiPermissao = -1"
            glbSQL = glbSQL & " ORDER BY nrProcesso"

            ' Refreshes the shared connection string from the ODBC database object before the
            ' lookup runs.
            glbConnect = glbDataBaseODBC.Connect

            ' The form width is only forced when the temporary property "ConsultaBancoDados" is
            ' null; otherwise the form keeps whatever width it has.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9000
            End If

            ' After this call the selection is read from glbItemSelect, which holds the column
            ' named in glbRetorno.
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            'Caso tenha conteúdo na variável de retorno disponibiliza no retorno da função
            If glbItemSelect <> "" Then
                ' The selected text is implicitly converted to Integer under Option Strict Off.
                funConsultaModalidade = glbItemSelect
                ' Clears the shared selection so a later lookup does not return this value again.
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception

            ' Any failure, including the conversion above, is reported here and the function
            ' returns 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para validar Unidade Gestora
    Public Function funValidaUnidadeGestora(ByVal pardtAno As Short, ByVal parUnidadeGestora As Integer, parPermiteConsolidada As Boolean) As Boolean

        ' Returns True only when the UG exists and, unless parPermiteConsolidada is set, its code
        ' is below 9990; every False path except a recordset failure shows a message.
        Dim locRecordSet As DAORecordset

        Try

            funValidaUnidadeGestora = False

            glbSQL = "SELECT cdUnidadeGestora FROM UNIDADEGESTORA "
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parUnidadeGestora

            ' With a year of 0 any UG row with this code matches, regardless of year.
            If pardtAno <> 0 Then 'Função OU utilizada no Frame comprometimento, onde o ano deve ser passado
                ' The subquery picks the latest year not after pardtAno, so for a UG stored for
                ' one year before and one after the given year, only the earlier row matches; a UG
                ' first stored after pardtAno is reported as not registered.
                glbSQL = glbSQL & "   AND UNIDADEGESTORA.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
                glbSQL = glbSQL & "                               WHERE UG2.cdUnidadeGestora =  UNIDADEGESTORA.cdUnidadeGestora"
                glbSQL = glbSQL & "                                 AND UG2.dtAno <= " & pardtAno
                glbSQL = glbSQL & "                              )"
            End If

            ' A recordset failure returns False without a message of its own here.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then
                Exit Function
            End If

            If locRecordSet.EOF Then
                supSMsgBox("Unidade Gestora não cadastrada.", vbExclamation + vbOKOnly)
                locRecordSet.Close()
                Exit Function
            End If

            ' Runs only after the existence check, so an unknown code 9995 is reported as not
            ' registered rather than as consolidated.
            If parUnidadeGestora >= 9990 And parPermiteConsolidada = False Then
                supSMsgBox("Não é permitido informar uma Unidade Gestora consolidada.", vbExclamation + vbOKOnly)
                locRecordSet.Close()
                Exit Function
            End If

            ' Reached only when both checks passed.
            locRecordSet.Close()

            funValidaUnidadeGestora = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para procurar numero de contrato firmado por uma determinada UG
    Public Function funProcuraNrContratoPorUGInformada(ByVal partpInstrumentoContratual As Short _
                                                      , ByVal parAnoInstrumentoContratual As Short _
                                                      , ByVal parnrInstrumentoContratual As Integer _
                                                      , ByVal parcdUnidadeGestora As Short) As Boolean

        ' Returns True when no contract with this number exists for the UG and False when one
        ' does.
        On Error GoTo Trata_Erro

        Dim locSQL As String
        Dim locRecordSet As DAORecordset

        ' Preset True is also what the function returns after the error path, since Trata_Erro
        ' does not change it.
        funProcuraNrContratoPorUGInformada = True

        '------ SQL
        If partpInstrumentoContratual < 5 Then
            ' Types below 5 are matched on the instrument columns including the type itself.
            locSQL = "SELECT nrInstrumentoContratual FROM INSTRUMENTOCONTRATUAL"
            locSQL = locSQL & " WHERE tpInstrumentoContratual = " & partpInstrumentoContratual
            locSQL = locSQL & " AND dtAnoInstrumentoContratual = " & parAnoInstrumentoContratual
            locSQL = locSQL & " AND nrInstrumentoContratual = " & parnrInstrumentoContratual
            locSQL = locSQL & " AND cdUnidadeGestora = " & parcdUnidadeGestora
        Else
            ' Types 5 and above are matched on dtAnoContrato and nrContrato, without any type
            ' filter.
            locSQL = "SELECT nrContrato FROM INSTRUMENTOCONTRATUAL"
            locSQL = locSQL & " WHERE dtAnoContrato = " & parAnoInstrumentoContratual
            locSQL = locSQL & " AND nrContrato = " & parnrInstrumentoContratual
            locSQL = locSQL & " AND cdUnidadeGestora = " & parcdUnidadeGestora
        End If

        'Caso tenha retornado erro em SupCriaRecordset
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then

            ' Sends a recordset failure to the shared message path below.
            GoTo Trata_Erro

        Else

            'Caso Não tenha retornado erro
            If Not locRecordSet.EOF Then
                ' A match means the number is already in use for this UG.
                funProcuraNrContratoPorUGInformada = False
            End If

            locRecordSet.Close()

            ' Leaves before Trata_Erro so a successful check shows no message.
            Exit Function

        End If

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para procurar numero de modalidade firmado por uma determinada UG
    Public Function funProcuraNrModalidadePorUGInformada(ByVal pardtAnoProcesso As Short _
                                                        , ByVal parcdTipoProcesso As Short _
                                                        , ByVal parCdTipoModalidade As Short _
                                                        , ByVal parNrModalidade As Integer _
                                                        , ByVal parcdUnidadeGestora As Short) As Boolean

        ' Returns True when the modality number is free for this UG, year, process type and
        ' modality type, False when a process already uses it.
        On Error GoTo Trata_Erro

        Dim locSQL As String
        Dim locRecordSet As DAORecordset

        ' Also the result after the error path, since Trata_Erro leaves it unchanged.
        funProcuraNrModalidadePorUGInformada = True

        '------ SQL
        locSQL = "SELECT nrModalidade FROM PROCESSOLICITATORIO"
        ' All five filters must match, so the same number may be reused under another UG, year or
        ' modality type.
        locSQL = locSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
        locSQL = locSQL & " AND cdTipoProcesso = " & parcdTipoProcesso
        locSQL = locSQL & " AND cdTipoModalidade = " & parCdTipoModalidade
        locSQL = locSQL & " AND nrModalidade = " & parNrModalidade
        locSQL = locSQL & " AND cdUnidadeGestora = " & parcdUnidadeGestora

        'Caso tenha retornado erro em SupCriaRecordset
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then

            ' A recordset failure is reported through the shared message path below.
            GoTo Trata_Erro

        Else

            'Caso Não tenha retornado erro
            If Not locRecordSet.EOF Then
                funProcuraNrModalidadePorUGInformada = False
            End If

            locRecordSet.Close()

            Exit Function

        End If

' Reached only by the jump above or by a runtime error.
Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    'Verifica se uma das unidades gestoras utilizada no processo está diferente da informada na movimentação no contrato.
    Public Function fugValidaUGsDespesasRequisicao(ByVal parcdUnidadeGestora As Short _
                                                        , ByVal pardtAnoProcesso As Short _
                                                        , ByVal parNrProcesso As Integer _
                                                        , ByVal parcdTipoProcesso As Short) As Boolean

        ' Returns True when no expense rows are found, and otherwise True only if at least one
        ' expense's UG equals parcdUnidadeGestora.
        Dim locRecordSet As DAORecordset

        Try

            Dim locUG_EHDiferente As Boolean

            ' Preset True is returned when the recordset cannot be created, when no rows are
            ' found, or when an error is caught.
            fugValidaUGsDespesasRequisicao = True
            locUG_EHDiferente = False

            '------ SQL
            'obtem a Unidade gestora da Despesa
            glbSQL = "SELECT PROCESSODESPESAPESQUISA.cdDespesa, Despesa.cdUnidadeGestora "
            glbSQL = glbSQL & " FROM PROCESSODESPESAPESQUISA "
            glbSQL = glbSQL & " INNER JOIN Despesa "
            glbSQL = glbSQL & "         ON Despesa.dtAno     = PROCESSODESPESAPESQUISA.dtAnoExercicio"
            glbSQL = glbSQL & "        AND Despesa.cdDespesa = PROCESSODESPESAPESQUISA.cdDespesa"

            ' Rows are matched by the expense year and by NrPesquisa equal to the given process
            ' number.
            glbSQL = glbSQL & " WHERE PROCESSODESPESAPESQUISA.dtAnoExercicio = " & pardtAnoProcesso
            glbSQL = glbSQL & "   AND PROCESSODESPESAPESQUISA.NrPesquisa = " & parNrProcesso

            'Caso tenha retornado erro em supCriaRecordset
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then
                ' Leaves with the preset True.
                Exit Function
            End If

            'Caso tenha retornado registro
            If Not locRecordSet.EOF Then
                Do While Not locRecordSet.EOF
                    'se a UG for null, somente lista as demais
                    If Not IsNull(locRecordSet("cdUnidadeGestora").Value) Then
                        'Verifica se existe alguma Unidde Gestora diferente da capa do processo
                        If parcdUnidadeGestora = locRecordSet("cdUnidadeGestora").Value Then
                            ' Any single matching row is enough; rows whose UG is null are skipped
                            ' and cannot change the flag.
                            locUG_EHDiferente = True
                        End If
                    End If

                    locRecordSet.MoveNext()
                Loop

                locRecordSet.Close()

                ' Only set when at least one row was read.
                fugValidaUGsDespesasRequisicao = locUG_EHDiferente

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    Public Sub subAtualizaUGTabela(ByVal parNomeTabela As String _
                                  , ByVal pardtAnoInstrumentoContratual As Short _
                                  , ByVal parnrInstrumentoContratual As Integer _
                                  , ByVal parcdUnidadeGestora As Short _
                                  , ByVal partpInstrumentoContratual As Short)

        ' Rewrites cdUnidadeGestora for every row of the named table with this contract year and
        ' number; the table must have dtAnoInstrumentoContratual and nrInstrumentoContratual
        ' columns.
        On Error GoTo Trata_Erro

        ' The table name is placed straight into the statement, so it must be a real table name.
        glbSQL = "UPDATE " & parNomeTabela
        glbSQL = glbSQL & " SET cdUnidadeGestora = " & parcdUnidadeGestora
        glbSQL = glbSQL & "  WHERE dtAnoInstrumentoContratual = " & pardtAnoInstrumentoContratual
        glbSQL = glbSQL & "    AND nrInstrumentoContratual = " & parnrInstrumentoContratual

        'Filtra código do tipo de contrato quando informado. 
        'Este parâmetro é facultativo
        If partpInstrumentoContratual > 0 Then
            ' A type of 0 or below updates all contract types sharing the year and number.
            glbSQL = glbSQL & " AND TpInstrumentoContratual = " & partpInstrumentoContratual
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
            ' supRollback runs before the error message; the Sub returns nothing, so callers
            ' cannot tell the update failed.
            supRollback()
            GoTo Trata_Erro
        End If

        ' Leaves before Trata_Erro so success shows no message.
        Exit Sub

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para gravar Processos Licitatorios e Pesquisas com a sua UG
    Public Function funGravaProcessoUG(ByVal pardtAnoProcesso As Short _
                                      , ByVal parNrProcesso As Integer _
                                      , ByVal parcdUnidadeGestora As Short _
                                      , ByVal parTpProcesso As Short) As Boolean

        ' Inserts one link row between a process and a UG; returns True when the INSERT ran and
        ' False on failure.
        Dim locDtVigenciaUnidadeGestora As String

        locDtVigenciaUnidadeGestora = ""

        Try

            funGravaProcessoUG = False
            ' The validity date is always 1 January of the process year, e.g. year N gives
            ' "01/01/N", which reads the same whether the day or the month comes first;
            ' funExcluiProcessoUG rebuilds the same date to find the row.
            locDtVigenciaUnidadeGestora = supRetornaDataSQL(VB6Methods.CDate6("01/01/" & pardtAnoProcesso))

            'Caso seja um Processo Licitatorio
            If parTpProcesso = 1 Then

                ' parTpProcesso 1 writes the licitation link table; locSQL is not declared in this
                ' function, so it is shared with other routines that use the same name.
                locSQL = "INSERT INTO UNIDADEGESTORAxPROCESSOLICITATORIO "
                locSQL = locSQL & "( dtAnoProcesso"
                locSQL = locSQL & ", nrProcesso"
                locSQL = locSQL & ", dtVigenciaUnidadeGestora"
                locSQL = locSQL & ", cdUnidadeGestora)"
                locSQL = locSQL & " VALUES "
                locSQL = locSQL & "( " & pardtAnoProcesso
                locSQL = locSQL & ", " & parNrProcesso
                locSQL = locSQL & ", " & locDtVigenciaUnidadeGestora
                locSQL = locSQL & ", " & parcdUnidadeGestora
                locSQL = locSQL & ")"

                ' A failed INSERT returns False without a message of its own.
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
                    Exit Function
                End If
                'Caso seja uma Pesquisa
            Else

                ' Any type other than 1 is treated as a price survey and written to the survey
                ' link table.
                locSQL = "INSERT INTO UNIDADEGESTORAxPROCESSOPESQUISA "
                locSQL = locSQL & "( dtAnoPesquisa"
                locSQL = locSQL & ", nrPesquisa"
                locSQL = locSQL & ", dtVigenciaUnidadeGestora"
                locSQL = locSQL & ", cdUnidadeGestora)"
                locSQL = locSQL & " VALUES "
                locSQL = locSQL & "( " & pardtAnoProcesso
                locSQL = locSQL & ", " & parNrProcesso
                locSQL = locSQL & ", " & locDtVigenciaUnidadeGestora
                locSQL = locSQL & ", " & parcdUnidadeGestora
                locSQL = locSQL & ")"

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
                    Exit Function
                End If

            End If

            ' Reached only when the chosen INSERT ran.
            funGravaProcessoUG = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para excluir Processos Licitatorios e Pesquisas com a sua UG
    Public Function funExcluiProcessoUG(ByVal pardtAnoProcesso As Short _
                                      , ByVal parNrProcesso As Integer _
                                      , ByVal parcdUnidadeGestora As Short _
                                      , ByVal parTpProcesso As Short) As Boolean

        ' Deletes the link row written by funGravaProcessoUG; returns True when the DELETE ran,
        ' whether or not a row matched.
        Dim locDtVigenciaUnidadeGestora As String

        locDtVigenciaUnidadeGestora = ""

        Try

            ' Rebuilt the same way as in funGravaProcessoUG so the date filter matches the stored
            ' row.
            locDtVigenciaUnidadeGestora = supRetornaDataSQL(VB6Methods.CDate6("01/01/" & pardtAnoProcesso))
            funExcluiProcessoUG = False

            '------ Caso seja um Processo Licitatorio
            If parTpProcesso = 1 Then

                ' Type 1 targets the licitation link table; the row is identified by year, number,
                ' validity date and UG.
                locSQL = "DELETE FROM UNIDADEGESTORAxPROCESSOLICITATORIO "
                locSQL = locSQL & "WHERE dtAnoProcesso = " & pardtAnoProcesso
                locSQL = locSQL & "AND nrProcesso = " & parNrProcesso
                locSQL = locSQL & "AND dtVigenciaUnidadeGestora = " & locDtVigenciaUnidadeGestora
                locSQL = locSQL & "AND cdUnidadeGestora = " & parcdUnidadeGestora

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
                    Exit Function
                End If

                '------ Caso seja uma Pesquisa
            Else

                ' Any other type targets the survey link table, mirroring the insert branch.
                locSQL = "DELETE FROM UNIDADEGESTORAxPROCESSOPESQUISA "
                locSQL = locSQL & "WHERE dtAnoPesquisa = " & pardtAnoProcesso
                locSQL = locSQL & "AND nrPesquisa = " & parNrProcesso
                locSQL = locSQL & "AND dtVigenciaUnidadeGestora = " & locDtVigenciaUnidadeGestora
                locSQL = locSQL & "AND cdUnidadeGestora = " & parcdUnidadeGestora

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma) Then
                    Exit Function
                End If

            End If

            ' Reached only when the chosen DELETE ran.
            funExcluiProcessoUG = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para filtro de UG de acordo com a única permitida ao usuário. Críticas. CHAMADO: UPDATEBR00008416
    Public Function fugRetornaFiltroSQLUGusuario(ByVal parcdUsuario As Short) As String

        ' Builds a WHERE fragment listing every UG the user is permitted on; an empty string means
        ' no permitted UG was found.
        Dim locRecordSet As DAORecordset
        Dim locAuxUG As String

        locAuxUG = ""

        Try

            Dim locSQL As String

            fugRetornaFiltroSQLUGusuario = False

            '------ SQL para verificar se o usuário possui UG vinculada.
            locSQL = "Select PERMISSAOUG.CdUnidadeGestora "
            locSQL = locSQL & " FROM PERMISSAOUSUARIOxUG PERMISSAOUG"
            locSQL = locSQL & " WHERE PERMISSAOUG.cdusuario = " & parcdUsuario
            locSQL = locSQL & "   AND PERMISSAOUG.InPossuiPermissao = -1 "

            'Caso tenha retornado erro em SupCriaRecordset
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then

                Exit Function

            Else

                ' Set before the EOF test, so a user without permissions gets an empty filter
                ' rather than a restriction.
                fugRetornaFiltroSQLUGusuario = ""

                If locRecordSet.EOF Then
                    Exit Function
                Else

                    locAuxUG = ""

                    'Caso tenha retornado registro
                    Do While Not locRecordSet.EOF

                        ' Appends each code with a trailing comma, e.g. codes 10 and 25 give
                        ' "10,25,".
                        locAuxUG = locAuxUG & locRecordSet("cdUnidadeGestora").Value & ","

                        locRecordSet.MoveNext()
                    Loop

                    ' Drops the final comma, so "10,25," becomes " cdUnidadeGestora IN (10,25)";
                    ' the leading space lets callers append it after AND or WHERE.
                    fugRetornaFiltroSQLUGusuario = " cdUnidadeGestora IN (" & Left(locAuxUG, VB6Methods.Len6(locAuxUG) - 1) & ")"

                    locRecordSet.Close()

                End If

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para validar o Processo Licitatório ou Pesquisa informado
    'UPDATEBR00008416 - Validação de Unidade Gestora na permissão das telas que utilizam Processo Licitatório e Pesquisa
    Public Function funConsisteNumeroProcesso(ByVal pardtAnoProcesso As Short _
                                             , ByVal parNrProcesso As Integer _
                                             , ByVal parcdTipoProcesso As Short) As Boolean

        ' Two checks in order: the process must exist, then the user must hold permission on its
        ' UG; each failure shows its own message and returns False.
        Dim locRecordSet As DAORecordset
        Dim rsRecordSet As DAORecordset

        Try

            Dim locSQL As String

            funConsisteNumeroProcesso = False

            'Monta SQL verificando se este processo Existe
            locSQL = "SELECT nrProcesso FROM ProcessoLicitatorio WHERE cdTipoProcesso = " & parcdTipoProcesso
            ' This first query ignores permissions so that a missing process and a forbidden one
            ' are reported differently.
            locSQL = locSQL & " AND dtAnoProcesso = " & pardtAnoProcesso
            locSQL = locSQL & " AND nrProcesso = " & parNrProcesso

            'Caso tenha retornado erro em SupCriaRecordset
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then

                Exit Function

            Else

                If locRecordSet.EOF Then
                    supSMsgBox("Processo não cadastrado.", vbExclamation + vbOKOnly)
                    locRecordSet.Close()
                    Exit Function
                End If

            End If

            ' Same keys, joined to the user's UG permissions as in funConsultaModalidade.
            locSQL = "SELECT ProcessoLicitatorio.nrProcesso FROM ProcessoLicitatorio"
            locSQL = locSQL & " INNER JOIN PERMISSAOUSUARIOxUG ON" 'Utiliza a tabela de permissão do usuário em unidades Gestoras
            locSQL = locSQL & " PERMISSAOUSUARIOxUG.cdUnidadeGestora = ProcessoLicitatorio.cdUnidadeGestora"
            locSQL = locSQL & " WHERE ProcessoLicitatorio.cdTipoProcesso = " & parcdTipoProcesso
            locSQL = locSQL & " AND ProcessoLicitatorio.dtAnoProcesso = " & pardtAnoProcesso
            locSQL = locSQL & " AND ProcessoLicitatorio.nrProcesso = " & parNrProcesso
            locSQL = locSQL & " AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario
            locSQL = locSQL & " AND PERMISSAOUSUARIOxUG.InPossuiPermissao = -1"

            'Caso tenha retornado erro em SupCriaRecordset
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rsRecordSet) Then

                Exit Function

            Else

                If rsRecordSet.EOF Then
                    ' The process exists but none of the user's permitted UGs owns it.
                    supSMsgBox("Este usuário não tem permissão de acesso ao Processo informado.", vbExclamation + vbOKOnly)
                    rsRecordSet.Close()
                    Exit Function
                End If

            End If

            ' Both recordsets are open here, since both checks passed.
            rsRecordSet.Close()
            locRecordSet.Close()

            funConsisteNumeroProcesso = True

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
    '----- Função criada para validar parametrização de numeração de contrato por UG
    Public Function funValidaSeqPropriaContrato(ByVal pardtAno As Short _
                                               , ByVal parcdUG As Short _
                                               , ByVal parCdTpContrato As Short _
                                               , ByRef parIdSeqPropria As Boolean) As Boolean

        ' Returns True when a numbering parameter row exists for year, UG and contract type;
        ' parIdSeqPropria reports whether it is set to own numbering.
        On Error GoTo Trata_Erro

        Dim locRecordSet As DAORecordset

        ' Reset first so every False return also leaves the output flag False.
        parIdSeqPropria = False
        funValidaSeqPropriaContrato = False
        locSQL = "SELECT idSequenciaPropria FROM PARAMETROSUGCONTRATO "
        locSQL = locSQL & " WHERE dtAno = " & pardtAno
        locSQL = locSQL & "   AND cdUnidadeGestora = " & parcdUG
        locSQL = locSQL & "   AND tpInstrumentoContratual = " & parCdTpContrato

        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma, locRecordSet) Then

            Exit Function

        End If

        If Not locRecordSet.EOF Then
            ' Only the exact value "S" turns own numbering on; any other value leaves it False.
            If locRecordSet("idSequenciaPropria").Value = "S" Then
                parIdSeqPropria = True
            End If
        Else
            ' A missing parameter row is a failure, not a default of shared numbering.
            supSMsgBox("Não foi possível validar a parametrização de numeração do contrato da Unidade Gestora informada.", vbExclamation + vbOKOnly)
            Exit Function
        End If

        locRecordSet.Close()
        ' True means the parameter row was found, not that own numbering is on.
        funValidaSeqPropriaContrato = True

        Exit Function

Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

End Module
