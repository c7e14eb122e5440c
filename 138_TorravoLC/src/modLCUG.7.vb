' Holds the procurement-module routines that pick the next contract instrument number, read and
' sync extra-budgetary ledger accounts, and find the managing units (UGs) tied to a procurement
' process. Each routine builds SQL by string concatenation, often in the shared glbSQL, and runs
' it through supCreateRecordset or clsSQL helpers. UG lookup runs in a chain:
' fugRetornaUGsProcesso gets its SQL from MontaSQLRetornaUGsProcesso. That routine asks
' funProcessoPossuiDespesa whether the process carries expenses, then picks either its own query
' or one from MontaSQLProcessoPossuiDespesaRetornaUGs. Errors are shown to the user as translated
' messages.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports System.IO

Partial Public Module modLCUG


    ''' <summary>
    ''' Returns the next free instrument number for the given year and contract type, read as MAX+1
    ''' from the database; a result of 0 means a lookup step failed or was skipped.
    ''' </summary>
    Public Function funRetornaProxNrInstrumentoContratual(parcdUG As Int16, pardtAno As Int16, parTpInstituicao As Int16, parTpSeqNumeracao As Int16, parTpContrato As Int16) As Integer

        Try
            Dim rsInstrumento As DAORecordset
            Dim rsInstrumentoAntigo As DAORecordset
            Dim nrAntigo As Integer = 0
            Dim nrNovo As Integer = 0
            ' Every Exit Function below leaves this 0 as the result, so callers get 0 whenever a
            ' recordset or connection step fails.
            funRetornaProxNrInstrumentoContratual = 0

            'Verifica se há contratos na MELVIREN
            If glbUF = "PR" And parTpContrato = 1 Then
                Dim rsParametrosGerais As DAORecordset
                ' The external database path comes from the general-parameters key; if that row is
                ' missing or its value is empty, nothing below runs and the result stays 0.
                glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsParametrosGerais) <> 0 Then
                    Exit Function
                End If

                'Caso não exista conexão no Lex dos contratos a serem visualizados, verifica-se se há essa conexão através de um arquivo
                'de conexão, o qual deve estar na pasta do Lex
                If Not rsParametrosGerais.EOF Then
                    If rsParametrosGerais("dsValor").Value <> "" Then
                        Dim caminhoMELVIREN As Object

                        'Tenta inicializar com o caminho do BD, após isso através do arquivo de inicialização
                        If Not supAmbienteDesktop() Then
                            caminhoMELVIREN = supCaminhoAplicacao()
                        Else
                            caminhoMELVIREN = rsParametrosGerais("dsValor").Value
                        End If

                        ' A backslash is added only when the path lacks one, so "C:\Lex" and
                        ' "C:\Lex\" both give "C:\Lex\MELVIREN.INI".
                        If supAbreBancoDadosODBC((caminhoMELVIREN + If(Right(caminhoMELVIREN, 1) = "\", "", "\") + "MELVIREN.INI"), "ODBC32", glbDatabaseODBCIAPR) Then

                            ' The iif makes an empty match give 1 instead of NULL, so the first
                            ' instrument of a year is numbered 1; if the current maximum is 41 the
                            ' query yields 42.
                            glbSQL = "SELECT iif(max(nrInstrumentoContratual) is null,1, max(nrInstrumentoContratual) + 1) as nrInstrumentoContratual "
                            glbSQL = glbSQL + " FROM LC_ContratoCredenciamento "
                            glbSQL = glbSQL + " WHERE dtAnoInstrumentoContratual = " & pardtAno
                            ' The credentialing table is always filtered on type 1, which matches
                            ' parTpContrato in this branch since it is only entered for type 1.
                            glbSQL = glbSQL + " AND tpInstrumentoContratual = 1"
                            ' When both flags are 1 the number sequence is per UG; otherwise it is
                            ' shared across the UG list from funRetornaUGsSequenciaDireta, so all
                            ' those units draw from one counter.
                            If parTpInstituicao = 1 And parTpSeqNumeracao = 1 Then
                                glbSQL += " AND cdUnidadeGestora = " & parcdUG
                            Else
                                glbSQL += " AND cdUnidadeGestora IN (" + funRetornaUGsSequenciaDireta(9999, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) + ")"
                            End If

                            ' This query runs on the ODBC connection just opened from
                            ' MELVIREN.INI, not on the main database.
                            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBCIAPR, TipoRecordset.Snapshot, glbPlataforma, rsInstrumentoAntigo) <> 0 Then
                                Exit Function
                            End If

                            ' An empty recordset is treated as 0 so it cannot win the comparison
                            ' below.
                            If Not rsInstrumentoAntigo.EOF Then
                                nrAntigo = rsInstrumentoAntigo("nrInstrumentoContratual").Value
                            Else
                                nrAntigo = 0
                            End If
                            rsInstrumentoAntigo.Close()

                            'Verifica ultimo instrumento do ano atual
                            glbSQL = "SELECT iif(max(nrInstrumentoContratual) is null,1, max(nrInstrumentoContratual) + 1) as nrInstrumentoContratual FROM INSTRUMENTOCONTRATUAL "
                            glbSQL += " WHERE dtAnoInstrumentoContratual = " & pardtAno
                            glbSQL += "   AND tpInstrumentoContratual = " & parTpContrato
                            If parTpInstituicao = 1 And parTpSeqNumeracao = 1 Then
                                glbSQL += " AND cdUnidadeGestora = " & parcdUG
                            Else
                                glbSQL += " AND cdUnidadeGestora IN (" + funRetornaUGsSequenciaDireta(9999, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) + ")"
                            End If

                            ' Same MAX+1 rule on the main database, this time filtered by the
                            ' caller's contract type.
                            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsInstrumento) <> 0 Then
                                Exit Function
                            End If

                            If Not rsInstrumento.EOF Then
                                nrNovo = rsInstrumento("nrInstrumentoContratual").Value
                            Else
                                nrNovo = 0
                            End If
                            rsInstrumento.Close()

                            'Verifica o próximo valor de instrumento retornando sempre o maior
                            If nrNovo < nrAntigo Then
                                ' Taking the larger value keeps the two sources from reusing a
                                ' number: external 42 and local 17 give 42; on a tie nrNovo is
                                ' returned, which is the same number.
                                funRetornaProxNrInstrumentoContratual = nrAntigo
                            Else
                                funRetornaProxNrInstrumentoContratual = nrNovo
                            End If

                        End If
                    End If
                End If
                ' Reached whether or not the ODBC open succeeded, so the parameter recordset is
                ' closed on both paths.
                rsParametrosGerais.Close()

            Else

                ' Normal path: only the main INSTRUMENTOCONTRATUAL table is consulted, with the
                ' same per-UG or shared-sequence filter as above.
                glbSQL = "SELECT iif(max(nrInstrumentoContratual) is null,1, max(nrInstrumentoContratual) + 1) as nrInstrumentoContratual "
                glbSQL += " FROM INSTRUMENTOCONTRATUAL "
                glbSQL += " WHERE dtAnoInstrumentoContratual = " & pardtAno
                glbSQL += "   AND tpInstrumentoContratual = " & parTpContrato
                If parTpInstituicao = 1 And parTpSeqNumeracao = 1 Then
                    glbSQL += " AND cdUnidadeGestora = " & parcdUG
                Else
                    glbSQL += " AND cdUnidadeGestora IN (" + funRetornaUGsSequenciaDireta(9999, pardtAno, "PARAMETROSUGCONTRATO", parTpContrato) + ")"
                End If

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsInstrumento) <> 0 Then
                    Exit Function
                End If

                If Not rsInstrumento.EOF Then
                    'Se menor que 7 pode ser converditda para Long
                    If Len(rsInstrumento("nrInstrumentoContratual").Value) <= 7 Then
                        ' Len works on the value's text, so 1234567 is returned, while an
                        ' eight-digit value leaves the result at 0.
                        funRetornaProxNrInstrumentoContratual = rsInstrumento("nrInstrumentoContratual").Value
                    End If
                End If
                rsInstrumento.Close()
            End If

        Catch Exc As Exception
            ' Style 16 shows the error with the critical icon; the function then returns whatever
            ' was assigned before the exception, 0 if nothing was.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Function

    ''' <summary>
    ''' Looks up an account description by code, choosing the table by year; returns an empty string
    ''' when no row matches.
    ''' </summary>
    Public Function funRetornaDsContaContabilExtraOrcamentaria(pcdConta As Integer, pardtAno As Int16) As String
        Try
            funRetornaDsContaContabilExtraOrcamentaria = ""
            Dim rs As DAORecordset

            ' Years before 2013 read the general ContaContabil table; from 2013 on, the dedicated
            ' extra-budgetary table is used.
            If pardtAno < 2013 Then
                glbSQL = "Select dsContaContabil FROM ContaContabil Where cdContaContabil = " & pcdConta
            Else
                glbSQL = "Select dsContaContabil FROM ContaContabilExtraOrcamentaria Where cdContaContabil = " & pcdConta
            End If


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                Exit Function
            End If

            If Not rs.EOF Then
                ' Only the first matching row is read; the code is assumed to identify one
                ' account.
                funRetornaDsContaContabilExtraOrcamentaria = rs("dsContaContabil").Value
            End If

            rs.Close()

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Retorna as contas tipo extra-orçamentáriase grava na tabela ContaContabilExtraOrcamentaria
    ''' </summary>
    ''' <param name="pardtMovimento"></param>
    ''' <param name="parcdUnidadeGestora"></param>
    ''' <remarks></remarks>
    Public Function funConsultaContasExtraOrcamentarias(ByVal pardtMovimento As String, ByVal parcdUnidadeGestora As Short)
        ' rsParametros is reused: first for the integration parameters, then for each per-account
        ' existence check in the insert loop.
        Dim rsParametros As DAORecordset
        Dim sql As String
        Dim rsGrupoAssunto As SULibrary.clsContainer
        Dim rsBanco As SULibrary.clsContainer
        Dim caminhoFinanceiro As String
        Dim arquivoInicializacao As String
        Dim rsIntegracao As SULibrary.clsIntegrador
        ' Filled from index 1 upward; slot 0 is left empty so the insert loop can run from 1 to
        ' UBound.
        Dim arContas() As typContasContabeis

        rsGrupoAssunto = New SULibrary.clsContainer()
        rsBanco = New SULibrary.clsContainer()
        sql = "SELECT * FROM ParametrosIntegracaoLCCP"
        caminhoFinanceiro = ""
        arquivoInicializacao = ""

        ' The integration row is chosen by the year of pardtMovimento, so the string must parse
        ' with CDate or the call raises an exception.
        If supCreateRecordset(sql & " WHERE dtAnoExercicio = " & Year(CDate(pardtMovimento)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsParametros) = 0 Then
            If rsParametros.RecordCount > 0 Then
                ' Only integration type 2 sets a path; for any other type caminhoFinanceiro stays
                ' empty and the ini path becomes "\CPodbc.ini".
                If rsParametros("idIntegracao").Value = 2 Then
                    ' Outside the desktop environment the path is a year-named folder under the
                    ' application path; on desktop it is the path stored in the parameter row.
                    caminhoFinanceiro = If(Not supAmbienteDesktop(), Path.Combine(supCaminhoAplicacao(), Year(CDate(pardtMovimento))), rsParametros("dsCaminho").Value)
                End If
            Else
                rsParametros.Close()
                Exit Function
            End If
            rsParametros.Close()

            ' A backslash is added only when missing, so "C:\Fin" and "C:\Fin\" both give
            ' "C:\Fin\CPodbc.ini".
            arquivoInicializacao = caminhoFinanceiro + If(Right(caminhoFinanceiro, 1) = "\", "", "\") + "CPodbc.ini"

            rsIntegracao = New SULibrary.clsIntegrador

            ' The request container holds one record whose fields are the command name, movement
            ' date, group code and UG sent to the remote side.
            rsGrupoAssunto.AddField("dtMovimento", SULibrary.enuContainerDataType.DateTime)
            rsGrupoAssunto.AddField("cdGrupoAssunto", SULibrary.enuContainerDataType.Integer)
            rsGrupoAssunto.AddField("Comando", SULibrary.enuContainerDataType.String)
            rsGrupoAssunto.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.Integer)
            rsGrupoAssunto.Insert()
            rsGrupoAssunto.FieldByName("Comando").AsString = "ConsultaPlanoContaGrupoAssunto"
            rsGrupoAssunto.FieldByName("dtMovimento").AsDate = CDate(pardtMovimento)
            rsGrupoAssunto.FieldByName("cdGrupoAssunto").AsInteger = 24
            rsGrupoAssunto.FieldByName("cdUnidadeGestora").AsInteger = parcdUnidadeGestora

            ' The local transaction wraps the connect and execute steps and is rolled back right
            ' after the results arrive, so those steps leave no local changes behind.
            supBeginTrans()
            If Not rsIntegracao.Conecta("Financeiro", arquivoInicializacao, False) Then
                rsIntegracao = Nothing
                Exit Function
            End If

            ' Executa2 sends the request record and fills rsBanco with the response rows; on
            ' failure the connection is closed before leaving.
            If Not rsIntegracao.Executa2("ConsultaPlanoContaGrupoAssunto", rsGrupoAssunto, rsBanco) Then
                rsIntegracao.Desconecta()
                rsIntegracao = Nothing
                Exit Function
            End If
            supRollback()

            ' A "Retorno" field marks a message response rather than account rows, so rows are
            ' copied only when it is absent.
            If rsBanco.FieldExists("Retorno") Then
                rsBanco.FieldByName("Retorno").Join(vbNewLine)
            Else
                rsBanco.MoveFirst()
                ReDim arContas(0)
                Do While Not rsBanco.EOF
                    ' The array grows by one per row, so three response rows end with UBound 3 and
                    ' entries in slots 1 to 3.
                    ReDim Preserve arContas(UBound(arContas) + 1)
                    arContas(UBound(arContas)).cdUnidadeGestora = parcdUnidadeGestora
                    arContas(UBound(arContas)).cdContaContabil = rsBanco.FieldByName("cdContaContabil").AsString
                    arContas(UBound(arContas)).dsContaContabil = rsBanco.FieldByName("dsConta").AsString
                    arContas(UBound(arContas)).cdNivelContabil = rsBanco.FieldByName("cdNivelContabil").AsString
                    rsBanco.MoveNext()
                Loop
            End If
            rsIntegracao.Desconecta()
            rsIntegracao = Nothing

            ' A second transaction covers the inserts and is committed only after every account
            ' has been checked.
            supBeginTrans()
            For i As Short = 1 To UBound(arContas)
                ' Val turns the text code into a number for the comparison, so "0123" matches the
                ' stored code 123.
                If supCreateRecordset("SELECT * FROM ContaContabilExtraOrcamentaria" & _
                                " WHERE cdUnidadeGestora  = " & parcdUnidadeGestora & _
                                " AND cdContaContabil = " & Val(arContas(i).cdContaContabil), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsParametros) <> 0 Then
                    Exit Function
                End If

                ' Only accounts with no existing row for this UG are inserted; existing rows are
                ' left unchanged.
                If (rsParametros.EOF) Then
                    ' The code is written unquoted as a number, the description in double quotes
                    ' after supDuplicaAspas doubles its embedded quotes, and the level in single
                    ' quotes; idContaContabil is always 'A'.
                    If supCreateRecordset("INSERT INTO ContaContabilExtraOrcamentaria (cdUnidadeGestora, cdContaContabil, idContaContabil," & _
                                       "dsContaContabil, cdNivelContabil)" & _
                                       " VALUES (" & parcdUnidadeGestora & ", " & arContas(i).cdContaContabil & ", " & _
                                           "'A'," & Chr(34) & supDuplicaAspas(arContas(i).dsContaContabil) & Chr(34) & ", " & _
                                           "'" & arContas(i).cdNivelContabil & "'" & _
                                       ")", _
                           0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then
                        Exit Function
                    End If
                End If
            Next i
            rsParametros.Close()
            supCommitTrans()
        End If

        ' Rolls back a transaction still open when control reaches this line, for example when the
        ' parameter query failed and the block above was skipped.
        If glbInTransacao Then supRollback()

    End Function

    ''' <summary>
    ''' Decides whether UGs should come from the process's expense links (True) or from its organ
    ''' links (False), based on process type, modality and price-registration flag.
    ''' </summary>
    Private Function funProcessoPossuiDespesa(pardtAnoProcesso As Int16,
                                                      parNrProcesso As Int32,
                                                      parcdTipoProcesso As Int16,
                                                      parCdTipoModalidade As Int16,
                                                      parinRegistroPreco As Boolean) As Boolean

        ' True is the default, so any process type other than 4 and any modality not listed below
        ' count as having expenses.
        funProcessoPossuiDespesa = True

        If parcdTipoProcesso <> 4 Then Exit Function

        Select Case parCdTipoModalidade
            Case 1
                ' Modality 1 under price registration has no expense link; without it, the answer
                ' depends on the ProcessoDespesa count.
                If parinRegistroPreco Then
                    funProcessoPossuiDespesa = False
                    Exit Function
                Else
                    Dim rsProcessoDespesa As DAORecordset

                    glbSQL = Nothing
                    ' Starting from Nothing, += produces the plain SELECT text before the WHERE
                    ' clause is added.
                    glbSQL += "SELECT COUNT(*) Quantidade"
                    glbSQL += "  FROM ProcessoDespesa"

                    glbSQL = glbSQL & " WHERE DtAnoProcesso = " & pardtAnoProcesso
                    glbSQL = glbSQL & "   AND CdTipoProcesso = " & parcdTipoProcesso
                    glbSQL = glbSQL & "   AND NrProcesso = " & parNrProcesso

                    ' A nonzero return is taken as failure, and the function leaves with its
                    ' default True.
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsProcessoDespesa) Then
                        Exit Function
                    End If

                    ' No row or a NULL count counts as no expense; a count of 0 also gives False,
                    ' while for example 3 linked expenses keep True.
                    If Not rsProcessoDespesa.EOF And Not IsNull(rsProcessoDespesa("quantidade").Value) Then
                        If rsProcessoDespesa("quantidade").Value = 0 Then
                            funProcessoPossuiDespesa = False
                        End If
                    Else
                        funProcessoPossuiDespesa = False
                    End If

                    rsProcessoDespesa.Close()
                    Exit Function
                End If

            ' Modalities 5, 6 and 7 always give False, whatever the price-registration flag.
            Case 5
                funProcessoPossuiDespesa = False
                Exit Function
            Case 6 'Dispensa de licitação
                funProcessoPossuiDespesa = False
                Exit Function
            Case 7
                funProcessoPossuiDespesa = False
                Exit Function
            ' Modality 8 gives False only under price registration; otherwise it keeps the default
            ' True.
            Case 8 'Adesão RP
                If parinRegistroPreco Then
                    funProcessoPossuiDespesa = False
                End If
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Retorna as ugs do processo, lembrando que o processo pode ter a Ug de tabela ou Ug de Despesa
    ''' </summary>
    ''' <param name="pardtAnoProcesso"></param>
    ''' <param name="parNrProcesso"></param>
    ''' <param name="parcdTipoProcesso"></param>
    ''' <param name="parCdTipoModalidade"></param>
    ''' <param name="parinRegistroPreco"></param>
    ''' <param name="pardtAno"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fugRetornaUGsProcesso(pardtAnoProcesso As Int16,
                                                  parNrProcesso As Int32,
                                                  parcdTipoProcesso As Int16,
                                                  parCdTipoModalidade As Int16,
                                                  parinRegistroPreco As Boolean,
                                                  pardtAno As Int16) As String

        ' Each row has two UG columns, the process UG and the expense UG, and both are added to
        ' the result list.
        Dim rsProcessoDespesa As DAORecordset

        Dim cdsUGs As New List(Of Integer)

        ' If the query fails the function returns Nothing rather than an empty string.
        If Not clsSQL.ConsultaSqlPadrao(MontaSQLRetornaUGsProcesso(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parCdTipoModalidade, parinRegistroPreco, pardtAno), rsProcessoDespesa, 0) Then
            Exit Function
        End If


        While Not rsProcessoDespesa.EOF

            ' Values are added in first-seen order and skipped when already present, so rows (10,
            ' 20) and (10, 30) give 10, 20, 30.
            For Each campo As String In {"cdUnidadeGestoraProcesso", "cdUnidadeGestoraDespesa"}
                If Not cdsUGs.Contains(rsProcessoDespesa(campo).Value) Then
                    cdsUGs.Add(rsProcessoDespesa(campo).Value)
                End If
            Next

            rsProcessoDespesa.MoveNext()

        End While

        rsProcessoDespesa.Close()

        ' Joined with ", " for use as an SQL IN list; no rows give an empty string.
        fugRetornaUGsProcesso = String.Join(", ", cdsUGs)

    End Function

    ''' <summary>
    ''' Builds the SQL that returns the process UG and expense UG columns read by
    ''' fugRetornaUGsProcesso.
    ''' </summary>
    Private Function MontaSQLRetornaUGsProcesso(pardtAnoProcesso As Int16,
                                                        parNrProcesso As Int32,
                                                        parcdTipoProcesso As Int16,
                                                        parCdTipoModalidade As Int16,
                                                        parinRegistroPreco As Boolean,
                                                        pardtAno As Int16) As String

        ' Processes with expenses use the expense-link queries; the rest reach expenses through
        ' the process's organs. In that case the expense UG is the linked expense's UG only when
        ' the process UG's institution type is 1, taken from its latest UNIDADEGESTORA row not
        ' after the process year. Otherwise the process UG is repeated. Every variant keeps only
        ' UGs where the current user's permission flag is -1.
        If funProcessoPossuiDespesa(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parCdTipoModalidade, parinRegistroPreco) Then
            Return MontaSQLProcessoPossuiDespesaRetornaUGs(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, pardtAno)
        Else
            'Processo de registro de preço
            MontaSQLRetornaUGsProcesso = "SELECT DISTINCT P.cdUnidadeGestora AS cdUnidadeGestoraProcesso" & _
                                         "     , CASE WHEN (SELECT UG.idTipoInstituicao" & _
                                         "                    FROM UNIDADEGESTORA UG" & _
                                         "                   WHERE UG.cdUnidadeGestora = P.cdUnidadeGestora" & _
                                         "                     AND UG.DTANO = (SELECT MAX(UG2.dtano)" & _
                                         "                                       FROM UNIDADEGESTORA UG2" & _
                                         "                                      WHERE UG.cdUnidadeGestora = UG2.cdUnidadeGestora" & _
                                         "                                        AND UG2.dtano <= " & pardtAnoProcesso & ")) = 1 THEN" & _
                                         "           D.cdUnidadeGestora" & _
                                         "       ELSE" & _
                                         "           P.cdUnidadeGestora" & _
                                         "       END AS cdUnidadeGestoraDespesa" & _
                                         "  FROM PROCESSOLICITATORIO P" & _
                                         " INNER JOIN INSCON_ORGAO ON INSCON_ORGAO.Id_ProcessoLicitatorio = P.PkId" & _
                                         " INNER JOIN Orgao O ON O.Id = INSCON_ORGAO.Id_Orgao" & _
                                         " INNER JOIN DESPESA D" & _
                                         "    ON D.dtAno = O.dtAno" & _
                                         "   AND D.cdOrgaoReduzido = O.cdOrgaoReduzido" & _
                                         " INNER JOIN PermissaoUsuarioXUG PUG" & _
                                         "    ON D.cdUnidadeGestora = PUG.cdUnidadeGestora" & _
                                         " WHERE P.dtAnoProcesso = " & pardtAnoProcesso & _
                                         "   AND P.nrProcesso = " & parNrProcesso & _
                                         "   AND P.cdTipoProcesso = " & parcdTipoProcesso & _
                                         "   AND PUG.cdUsuario = " & glbCdUsuario & _
                                         "   AND PUG.inPossuiPermissao = -1"
        End If
    End Function

    ''' <summary>
    ''' Picks between two queries, both returning the process UG and expense UG columns, limited to
    ''' UGs the current user is permitted to use.
    ''' </summary>
    Private Function MontaSQLProcessoPossuiDespesaRetornaUGs(pardtAnoProcesso As Int16,
                                                                     parNrProcesso As Int32,
                                                                     parcdTipoProcesso As Int16,
                                                                     pardtAno As Int16) As String

        ' When no ProcessoExtraOrcamentario row exists, expense UGs come from INSCON_DESPESA links
        ' to Despesa, with MontaFiltroExisteViradaAnualProcesso's text placed between that join
        ' and the permission join. Otherwise they come from the extra-budgetary rows' CdUG,
        ' matched on year, number and type.
        If clsSQL.RetornaValorSqlInteiro("SELECT COUNT(*) As QtRegistros" &
                                         "  FROM ProcessoExtraOrcamentario" &
                                         " WHERE dtAnoProcesso = " & pardtAnoProcesso &
                                         "   AND nrProcesso = " & parNrProcesso &
                                         "   AND cdTipoProcesso = " & parcdTipoProcesso, "QtRegistros") = 0 Then
            'Processo Indicação Orçamentária LIC ou cadastro de processo por UGs com SAG
            MontaSQLProcessoPossuiDespesaRetornaUGs = "SELECT ProcessoLicitatorio.cdUnidadeGestora AS cdUnidadeGestoraProcesso" &
                                                      "     , Despesa.cdUnidadeGestora AS cdUnidadeGestoraDespesa" &
                                                      "  FROM ProcessoLicitatorio " &
                                                      " INNER JOIN INSCON_DESPESA ON INSCON_DESPESA.Id_ProcessoLicitatorio = ProcessoLicitatorio.PkId" &
                                                      " INNER JOIN Despesa ON Despesa.Id = INSCON_DESPESA.Id_Despesa" &
                                                      MontaFiltroExisteViradaAnualProcesso(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, pardtAno) &
                                                      " INNER JOIN PermissaoUsuarioxUG" &
                                                      "    ON Despesa.cdunidadegestora = PermissaoUsuarioxUG.cdunidadegestora" &
                                                      " WHERE ProcessoLicitatorio.dtAnoProcesso = " & pardtAnoProcesso &
                                                      "   AND ProcessoLicitatorio.cdTipoProcesso = " & parcdTipoProcesso &
                                                      "   AND ProcessoLicitatorio.nrProcesso = " & parNrProcesso &
                                                      "   AND permissaousuarioxug.cdusuario = " & glbCdUsuario &
                                                      "   AND permissaousuarioxug.inpossuipermissao = -1"
        Else
            'Processo Extra Orçamentário
            MontaSQLProcessoPossuiDespesaRetornaUGs = "SELECT ProcessoLicitatorio.cdUnidadeGestora AS cdUnidadeGestoraProcesso" &
                                                      "     , ProcessoExtraOrcamentario.CdUG AS cdUnidadeGestoraDespesa" &
                                                      "  FROM ProcessoLicitatorio " &
                                                      " INNER JOIN ProcessoExtraOrcamentario" &
                                                      "    ON ProcessoExtraOrcamentario.dtAnoProcesso = ProcessoLicitatorio.dtAnoProcesso" &
                                                      "   AND ProcessoExtraOrcamentario.NrProcesso = ProcessoLicitatorio.nrProcesso" &
                                                      "   AND  ProcessoExtraOrcamentario.CdTipoProcesso = ProcessoLicitatorio.CdTipoProcesso " &
                                                      " INNER JOIN PermissaoUsuarioxUG" &
                                                      "    ON ProcessoExtraOrcamentario.CdUG = PermissaoUsuarioxUG.CdUnidadeGestora " &
                                                      " WHERE ProcessoLicitatorio.dtAnoProcesso = " & pardtAnoProcesso &
                                                      "   AND ProcessoLicitatorio.CdTipoProcesso = " & parcdTipoProcesso &
                                                      "   AND ProcessoLicitatorio.NrProcesso = " & parNrProcesso &
                                                      "   AND PermissaoUsuarioxUG.CdUsuario = " & glbCdUsuario &
                                                      "   AND PermissaoUsuarioxUG.InPossuiPermissao = -1"
        End If
    End Function

    ''' <summary>
    ''' Rotina que deve-se utilizar sempre que for verificar se o processo atual possui ou não uma Unidade Gestora diferente das 
    ''' Unidades Gestoras utilizada nas despesas relacionados com o processo em questão.
    ''' </summary>
    ''' <param name="parcdUG">Código Unidade Gestora que será validado se é a mesma Unidade Gestora do Processo</param>
    ''' <param name="pardtAnoProcesso">Exercício do processo</param>
    ''' <param name="parNrProcesso">Número do processo</param>
    ''' <param name="parcdTipoProcesso">Tipo do processo</param>
    ''' <param name="parAdministracaoDireta">Indica se é a administração direta do Estado</param>
    ''' <param name="parMensagem">Mensagens de retorno</param>
    ''' <returns>Indica se a Unidade Gestora é válida para o processo</returns>
    ''' <remarks></remarks>
    Public Function funVerificaUG_ContratoxProcesso(parcdUG As Integer,
                                                    pardtAnoProcesso As Short,
                                                    parNrProcesso As Integer,
                                                    parcdTipoProcesso As Short,
                                                    parCdTipoModalidade As Short,
                                                    parinRegistroPreco As Boolean,
                                                    parAdministracaoDireta As Boolean,
                                                    ByRef parMensagem As String,
                                                    parAnoContrato As Int16) As Boolean

        Try
            ' MontaSQLVerificaUG must return a QtRegistros column; a count of 0 means the
            ' contract's UG matches no UG used by the process, so the message is set and False
            ' returned.
            If clsSQL.RetornaValorSqlInteiro(MontaSQLVerificaUG(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, parcdUG, parCdTipoModalidade, parinRegistroPreco, parAnoContrato), "QtRegistros") = 0 Then
                parMensagem = "A Unidade Gestora informada para este contrato não é a mesma utilizada nas despesas do processo."
                Return False
            End If
            Return True
        Catch Exc As Exception
            ' On an exception the error is shown with the critical icon and False is returned,
            ' leaving parMensagem unchanged.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function


End Module
