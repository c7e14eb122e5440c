' Reads, inserts, deletes and updates rows of MOVIMENTOCC_TCE for current-account movements.
' Inicializar must be called first, because the stored exercise feeds both the movement factory
' and the sequence numbering. Reads go through getMovimentos, which builds a WHERE clause from the
' non-zero filters and maps each row, including the object's common elements, into
' MovimentoContaCorrente objects appended to the caller's list. Gravar numbers each movement from
' the MovimentoCC_TCE counter, turns it into an INSERT through SQLInsert and
' ProcessarCamposElementos, and sends the statements in size-limited batches. Status updates by
' element are batched the same way.
Imports System.Text
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class MovimentoContaCorrenteDAO
    ''' <summary>
    ''' Exercise set by Inicializar; used by the factory in getMovimentos and by the numbering calls
    ''' in Gravar.
    ''' </summary>
    Dim glfExercicio As Short
    ''' <summary>
    ''' Status of imported rows; String.Format writes it unquoted, so the delete filter compares
    ''' idStatus with the bare character.
    ''' </summary>
    Private Const cStatusImportado As Char = "6"c

    Public Sub Inicializar(ByVal parExercicio As Short)
        glfExercicio = parExercicio
    End Sub

    ''' <summary>
    ''' Shared reader behind both ObterMovimentos overloads: each argument adds one condition, and
    ''' every matching row becomes a movement appended to parLista.
    ''' </summary>
    Private Sub getMovimentos(ByVal parcdUnidadeGestora As Short, ByVal parcdContaCorrenteTCE As Integer, ByVal parcdContaContabil As Integer, _
                              ByVal parnrSequencia As Integer, ByVal parnrSequenciaCC_TCE As Integer, ByVal parFiltros As String, ByVal parLista As List(Of MovimentoContaCorrente))

        Dim clsRs As New clsContainer
        Dim fabrica As New MovimentoContaCorrenteFactory(glfExercicio)
        Dim sSQL As New StringBuilder
        Dim _listaFiltros As New List(Of String)

        sSQL.AppendLine("SELECT * FROM MOVIMENTOCC_TCE ")

        ' Both 0 and 9999 stand for every unidade gestora, so no filter is added for them.
        Select Case parcdUnidadeGestora
            Case 0
            Case 9999
            Case Else
                _listaFiltros.Add(String.Format("cdUnidadeGestora = {0} ", parcdUnidadeGestora))
        End Select

        ' The other numeric parameters follow one rule: 0 means no condition on that column.
        If parcdContaCorrenteTCE <> 0 Then
            _listaFiltros.Add(String.Format("cdContaCorrenteTCE = {0} ", parcdContaCorrenteTCE))
        End If

        If parcdContaContabil <> 0 Then
            _listaFiltros.Add(String.Format("cdContaContabil = {0} ", parcdContaContabil))
        End If

        If parnrSequencia <> 0 Then
            _listaFiltros.Add(String.Format("nrSequencia = {0} ", parnrSequencia))
        End If

        If parnrSequenciaCC_TCE <> 0 Then
            _listaFiltros.Add(String.Format("nrSequenciaCC_TCE = {0} ", parnrSequenciaCC_TCE))
        End If

        ' parFiltros is appended verbatim as one more condition, such as the month clause from the
        ' second ObterMovimentos overload.
        If Not String.IsNullOrEmpty(parFiltros) Then
            _listaFiltros.Add(parFiltros)
        End If

        ' Conditions are joined with SQL_AND. For example, ObterMovimentos(5, list) produces
        ' SELECT * FROM MOVIMENTOCC_TCE WHERE cdUnidadeGestora = 5. With no conditions the whole
        ' table is read.
        If _listaFiltros.Count > 0 Then
            sSQL.AppendLine(" WHERE ")
            sSQL.AppendLine(String.Join(" " & SQL_AND & " ", _listaFiltros))
        End If

        ' A failed load returns without touching parLista, so callers see the failure only through
        ' the list count.
        If Not clsRs.LoadFromSQL(sSQL.ToString, glbDatabaseMvtoODBC) Then
            Exit Sub
        End If

        While Not clsRs.EOF

            Dim mcc As MovimentoContaCorrente
            ' Rows whose cdContaCorrenteTCE is 100 or more are built by the factory for that code,
            ' which decides the concrete object and its ElementosComuns.
            If clsRs.FieldByName("cdContaCorrenteTCE").AsInteger >= 100 Then
                mcc = fabrica.MovimentoMSC(clsRs.FieldByName("cdContaCorrenteTCE").AsInteger)
            Else
                Throw New NotImplementedException
            End If


            mcc.cdUnidadeGestora = clsRs.FieldByName("cdUnidadeGestora").AsInteger
            mcc.nrSequenciaCC_TCE = clsRs.FieldByName("nrSequenciaCC_TCE").AsInteger
            mcc.cdContaCorrenteTCE = clsRs.FieldByName("cdContaCorrenteTCE").AsInteger
            mcc.nrSequencia = clsRs.FieldByName("nrSequencia").AsInteger
            mcc.cdContaContabil = clsRs.FieldByName("cdContaContabil").AsInteger
            mcc.cdTipoMovimento = clsRs.FieldByName("cdTipoMovimento").AsInteger
            ' Only the first character is kept, so idTipoValor must not be empty or Chars(0)
            ' raises an index error.
            mcc.idTipoValor = clsRs.FieldByName("idTipoValor").AsString.Chars(0)
            mcc.idStatus = clsRs.FieldByName("idStatus").AsInteger
            mcc.cdUsuario = clsRs.FieldByName("cdUsuario").AsInteger
            mcc.vlMovimento = clsRs.FieldByName("vlMovimento").AsCurrency
            mcc.dtMovimento = clsRs.FieldByName("dtMovimento").AsDate
            mcc.dtAtual = clsRs.FieldByName("dtAtual").AsDate
            mcc.dtAlteracao = clsRs.FieldByName("dtAlteracao").AsDate

            ' Each common element names its own column in DsCampo and is read with the accessor
            ' for its type; an element of any other type is left unset.
            For Each element In mcc.ElementosComuns
                Select Case element.IdTipoCampo
                    Case enuGridColumnType.varchar
                        element.setValor(clsRs.FieldByName(element.DsCampo).AsString)
                    Case enuGridColumnType.GridNumber
                        element.setValor(clsRs.FieldByName(element.DsCampo).AsInteger)
                    Case enuGridColumnType.GridDate
                        element.setValor(clsRs.FieldByName(element.DsCampo).AsDate)
                    Case enuGridColumnType.GridCurrency
                        element.setValor(clsRs.FieldByName(element.DsCampo).AsCurrency)
                End Select
            Next

            ' Rows are appended, so anything already in parLista is kept.
            parLista.Add(mcc)

            clsRs.MoveNext()
        End While
    End Sub


    ''' <summary>
    ''' Returns True whenever parLista is non-empty after the read, which is also the case if it
    ''' already held items beforehand.
    ''' </summary>
    Public Function ObterMovimentos(parcdUnidadeGestora As Short, parLista As List(Of MovimentoContaCorrente)) As Boolean
        getMovimentos(parcdUnidadeGestora, 0, 0, 0, 0, String.Empty, parLista)
        Return parLista.Count > 0
    End Function

    Public Function ObterMovimentos(parcdUnidadeGestora As Short, parMesMovimento As Short, ByVal parLista As List(Of MovimentoContaCorrente)) As Boolean
        ' The month is matched by MONTH(DTMOVIMENTO) alone. For example, parMesMovimento 3 adds
        ' MONTH(DTMOVIMENTO) = 3.
        getMovimentos(parcdUnidadeGestora, 0, 0, 0, 0, String.Format(" MONTH(DTMOVIMENTO) = {0}", parMesMovimento), parLista)
        Return parLista.Count > 0
    End Function

    ''' <summary>
    ''' Inserts every movement in parLista and overwrites its nrSequenciaCC_TCE with consecutive
    ''' numbers; parEncerramento selects the idBcteFinanceiro value that SQLInsert writes.
    ''' </summary>
    Public Function Gravar(parLista As List(Of MovimentoContaCorrente), parEncerramento As Boolean) As Boolean

        Dim _sql As New StringBuilder
        Dim _ProximoId As Integer = 0
        ' The exercise-scoped counter supplies the first number. If it returns 10 and there are
        ' three movements, they receive 10, 11 and 12.
        _ProximoId = fugObterProximaNumeracao(enumProximaNumeracao.MovimentoCC_TCE, glfExercicio, -1)


        For Each _MovimentoContaCorrente In parLista
            _MovimentoContaCorrente.nrSequenciaCC_TCE = _ProximoId
            _sql.AppendLine(SQLInsert(_MovimentoContaCorrente, parEncerramento))

            ' Each statement ends with a semicolon, and the buffer is sent once it reaches 30000
            ' characters, so a long list takes several executions. If a batch fails, the method
            ' returns False and the counter update below is skipped.
            If (_sql.Length >= 30000) Then
                If Not supExecutaSQL(_sql.ToString, 512, glbDatabaseMvtoODBC) Then
                    Return False
                End If
                _sql.Clear()
            End If

            _ProximoId += 1
        Next

        ' Sends whatever remains below the threshold.
        If _sql.ToString.Length > 0 Then
            If Not supExecutaSQL(_sql.ToString, 512, glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If

        ' _ProximoId now sits one past the last number used (13 in the example above), and that
        ' value is stored as the counter.
        If Not fugAtualizaProximaNumeracao(enumProximaNumeracao.MovimentoCC_TCE, _ProximoId, glfExercicio, -1) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Exclui os movimentos importados para a conta corrente de uma unidade gestora.
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <returns></returns>
    Public Function ExcluirMovimentacaoImportadaMSC(parcdUnidadeGestora As Short, parMes As Short, ByVal parEncerramento As Boolean) As Boolean
        ' Deletes only rows of the given unidade gestora that carry the imported status; parMes 0
        ' covers every month.
        Dim _sql As New AutoStringBuilder
        _sql = "   DELETE FROM MOVIMENTOCC_TCE "
        _sql += String.Format(" WHERE cdUnidadeGestora = {0}", parcdUnidadeGestora)
        _sql += String.Format("   AND idStatus = {0} ", cStatusImportado)
        If parMes <> 0 Then
            _sql += String.Format("AND MONTH(DTMOVIMENTO) = {0}", parMes)
        End If
        ' With parEncerramento, only rows marked 'F' are deleted, which is the value SQLInsert
        ' writes for closing movements. Otherwise every other row is deleted, NULL included, which
        ' covers the 'N' rows.
        If parEncerramento Then
            _sql += " AND idBcteFinanceiro = 'F'"
        Else
            _sql += " AND (idBcteFinanceiro <> 'F' OR idBcteFinanceiro IS NULL)"
        End If

        If Not supExecutaSQL(_sql, 512, glbDatabaseMvtoODBC) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Processa os campos customizados
    ''' </summary>
    ''' <param name="parMovimentoContaCorrente">Objeto de movimento da conta corrente</param>
    ''' <param name="parCamposE"></param>
    ''' <param name="parValores"></param>
    Private Sub ProcessarCamposElementos(parMovimentoContaCorrente As MovimentoContaCorrente, ByRef parCamposE As AutoStringBuilder, ByRef parValores As AutoStringBuilder)

        ' Appends one column name and one comma-led value per element, so the element columns and
        ' their values stay in the same order after the fixed list they extend.
        For Each _elementoComum In parMovimentoContaCorrente.ElementosComuns
            parCamposE += String.Format(",{0}", _elementoComum.DsCampo)
            parValores += SQL_VIRGULA
            Select Case _elementoComum.IdTipoCampo
                Case enuGridColumnType.varchar
                    ' Blank text and vbNullChar are stored as a single space rather than an empty
                    ' string; any other text has its single quotes doubled.
                    If _elementoComum.AsString = vbNullChar OrElse String.IsNullOrEmpty(_elementoComum.AsString) Then
                        parValores += " ' '"
                    Else
                        parValores += String.Format("'{0}'", _elementoComum.AsString.Replace("'", "''"))
                    End If
                Case enuGridColumnType.GridNumber
                    parValores += String.Format("{0}", _elementoComum.AsInteger)
                Case enuGridColumnType.GridDate
                    ' Dates and currency use the same ciFormatoDataSQL, ciFormato and separator
                    ' replacement as the fixed columns in SQLInsert.
                    parValores += String.Format("'{0}'", _elementoComum.AsDate.ToString(ciFormatoDataSQL))
                Case enuGridColumnType.GridCurrency
                    parValores += String.Format("{0}", _elementoComum.AsDecimal.ToString(ciFormato).Replace(ciSeparadorDecimal, cpSeparadorDecimal))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds one INSERT statement ending in a semicolon, so Gravar can concatenate many of them
    ''' into one batch.
    ''' </summary>
    Private Function SQLInsert(parMovimentoContaCorrente As MovimentoContaCorrente, parEncerramento As Boolean) As String
        Dim _camposNumericos As AutoStringBuilder = String.Empty
        Dim _dataNumericos As AutoStringBuilder = String.Empty
        Dim _camposE As AutoStringBuilder = String.Empty
        Dim _valoresE As AutoStringBuilder = String.Empty

        ' There are seventeen fixed columns, and the value list below must follow the same order
        ' with one value per column.
        _camposNumericos += " cdUnidadeGestora"
        _camposNumericos += ",nrSequenciaCC_TCE"
        _camposNumericos += ",cdContaCorrenteTCE"
        _camposNumericos += ",nrSequencia"
        _camposNumericos += ",cdContaContabil"
        _camposNumericos += ",cdTipoMovimento"
        _camposNumericos += ",idTipoValor"
        _camposNumericos += ",idStatus"
        _camposNumericos += ",cdUsuario"
        _camposNumericos += ",vlMovimento"
        _camposNumericos += ",dtMovimento"
        _camposNumericos += ",dtAtual"
        _camposNumericos += ",dtAlteracao"
        _camposNumericos += ",idFundamentoLegal"
        _camposNumericos += ",nrFundamentoLegal"
        _camposNumericos += ",idBcteFinanceiro"
        _camposNumericos += ",idTipoInstituicaoES"

        _dataNumericos += String.Format("  {0}", parMovimentoContaCorrente.cdUnidadeGestora)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.nrSequenciaCC_TCE)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.cdContaCorrenteTCE)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.nrSequencia)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.cdContaContabil)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.cdTipoMovimento)
        ' idTipoValor is a character and is therefore quoted, while the numeric fields are written
        ' bare.
        _dataNumericos += String.Format(",'{0}'", parMovimentoContaCorrente.idTipoValor)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.idStatus)
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.cdUsuario)
        ' The amount is formatted with ciFormato, and then ciSeparadorDecimal is replaced by
        ' cpSeparadorDecimal in the literal.
        _dataNumericos += String.Format(", {0}", parMovimentoContaCorrente.vlMovimento.ToString(ciFormato).Replace(ciSeparadorDecimal, cpSeparadorDecimal))
        _dataNumericos += String.Format(",'{0}'", parMovimentoContaCorrente.dtMovimento.ToString(ciFormatoDataSQL))
        _dataNumericos += String.Format(",'{0}'", parMovimentoContaCorrente.dtAtual.ToString(ciFormatoDataSQL))
        _dataNumericos += String.Format(",'{0}'", parMovimentoContaCorrente.dtAlteracao.ToString(ciFormatoDataSQL))
        ' The last four columns receive constants: 0, an empty string, 'F' or 'N' depending on
        ' parEncerramento, and 0.
        _dataNumericos += SQL_VIRGULA & "0" 'idFundamentoLegal
        _dataNumericos += SQL_VIRGULA & "''" 'nrFundamentoLegal
        If parEncerramento Then
            _dataNumericos += SQL_VIRGULA & funSQLAjustaString_SQLSemConversao("F") 'idBcteFinanceiro
        Else
            _dataNumericos += SQL_VIRGULA & funSQLAjustaString_SQLSemConversao("N") 'idBcteFinanceiro
        End If
        _dataNumericos += SQL_VIRGULA & "0" 'idTipoInstituicaoES

        ' Element columns are added only when the movement has any, and they always come after the
        ' fixed ones.
        If parMovimentoContaCorrente.ElementosComuns.Count > 0 Then
            ProcessarCamposElementos(parMovimentoContaCorrente, _camposE, _valoresE)
            _camposNumericos += _camposE
            _dataNumericos += _valoresE
        End If

        Return String.Format("INSERT INTO MOVIMENTOCC_TCE ({0}) VALUES ({1});", _camposNumericos, _dataNumericos)
    End Function

    ''' <summary>
    ''' Método que tem o objetivo de alternar o status dos movimento lancados na conta corrente do tce por elemento
    ''' </summary>
    ''' <param name="paridStatus">Id do novo Status </param>
    ''' <param name="pardsStatus">Descrição do novo Status </param>
    ''' <param name="parListaElementosCC">Lista dos Elementos a ser atualizado</param>
    ''' <returns></returns>
    ''' <remarks>Implementação de novo ElementoCC</remarks>
    Public Function AtualizarStatusMovimentoCCTCEporElementos(paridStatus As Short, pardsStatus As String, parListaElementosCC As List(Of ElementosComunsAdicionaisDTO),
                                                              parDesconsiderarMovtosImplantacaoSaldo As Boolean) As Boolean
        ' Builds one UPDATE per element, reassigning sSQL on each pass, and collects the
        ' statements in sb. The buffer is sent each time it passes 30000 characters, and the
        ' remainder is sent at the end.
        Dim sb As New StringBuilder
        Dim sSQL As New AutoStringBuilder
        For Each _elemento In parListaElementosCC

            ' A Nothing description becomes an empty string, and single quotes are doubled.
            sSQL = String.Format(" UPDATE MOVIMENTOCC_TCE Set idStatus = {0}, dsStatus = '{1}' ", paridStatus, If(pardsStatus, String.Empty).Replace("'", "''")) & vbCrLf
            sSQL += String.Format(" WHERE cdContaCorrenteTCE = {0} ", _elemento.elementoComum.cdContaCorrenteTCE) & vbCrLf
            ' The element's DsCampo is the column compared with the element's integer value.
            sSQL += String.Format("   AND {0} = {1} ", _elemento.elementoComum.DsCampo, _elemento.elementoComum.AsInteger) & vbCrLf
            ' Optionally leaves out movements of the
            ' ImplantacaoSaldoExercicioAnterior_Regime_Competencia and InscricaoRestosaPagar
            ' types.
            If parDesconsiderarMovtosImplantacaoSaldo Then
                sSQL += "   AND cdTipoMovimento NOT IN (" & enumTipoMovimentoCP.ImplantacaoSaldoExercicioAnterior_Regime_Competencia & "," & enumTipoMovimentoCP.InscricaoRestosaPagar & ")" & vbCrLf
            End If
            ' Revenue accounts must have idNaturezaReceita 0 or the additional value, and expense
            ' and RestoPagar accounts are checked the same way on idNaturezaDespesa. Other
            ' accounts get no nature filter. For example, an additional value of 7 keeps revenue
            ' rows with 0 or 7.
            If _elemento.elementoComum.cdContaCorrenteTCE = enumContaCorrente.ReceitaOrcamentaria Then
                sSQL += "   AND (idNaturezaReceita = 0 OR idNaturezaReceita = " & _elemento.valorElementoComumAdicional & ")"
            ElseIf _elemento.elementoComum.cdContaCorrenteTCE = enumContaCorrente.DespesaOrcamentaria OrElse _elemento.elementoComum.cdContaCorrenteTCE = enumContaCorrente.RestoPagar Then
                sSQL += "   AND (idNaturezaDespesa = 0 OR idNaturezaDespesa = " & _elemento.valorElementoComumAdicional & ")"
            End If

            sb.AppendLine(sSQL)
            If sb.Length > 30000 Then
                If Not supExecutaSQL(sb.ToString, 512, glbDatabaseMvtoODBC) Then
                    Return False
                End If
                sb.Clear()
            End If
        Next

        If sb.Length > 0 Then
            If Not supExecutaSQL(sb.ToString, 512, glbDatabaseMvtoODBC) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Carrega os registros existentes na tabela de Saldocc_tce para Fonte x Aplicação.
    ''' Utilizada, no processamento de Encerramento Mensal, para prevenção da tentativa de encerramento de um período já
    '''  encerrado, que ocorre se o mês subsequente for encerrado, e, se rodado novamente o encerramento do mês corrente.
    ''' </summary>
    ''' <param name="parListaUGs">Lista de UGs a serem consideradas (Opcional)</param>
    ''' <param name="parMesInicial">Mês inicial com que será trabalhado o processo / ou seja, o mês subsequente a Última Posição de Fonte x Aplicação</param>
    ''' <param name="parMesFinal">Mês Final que será trabalho (Ultima Posição de Fonte x Aplicação da UG)</param>
    ''' <param name="parDados">Dataset com os registros encontrados</param>
    ''' <returns></returns>
    ''' <remarks>Utilizado na rotina de encerramento mensal e de rotina de listas</remarks>
    Public Function CarregaFonteRecursoCodigoAplicacaoMovimentadas(parListaUGs As String, parMesInicial As Short, parMesFinal As Short,
                                               ByRef parDados As clsContainer) As Boolean
        Dim _SQL As New AutoStringBuilder

        ' A bare list such as 1,2 is wrapped into (1,2), while a list already containing a
        ' parenthesis is used as given.
        If Not String.IsNullOrEmpty(parListaUGs) AndAlso InStr(parListaUGs, "(") = 0 Then
            parListaUGs = String.Format("({0})", parListaUGs)
        End If

        _SQL = "SELECT distinct m.cdUnidadeGestora"
        _SQL += "              ,m.cdFonteRecurso "
        ' The application code is selected, joined and ordered only when glbidUtilizaAplicacao is
        ' not semaplicacao. A movement with no matching codigoaplicacao row yields 0.
        If glbidUtilizaAplicacao <> enuidAplicacao.semaplicacao Then _SQL += ", COALESCE(ca.cdAplicacao,0) cdAplicacao"
        _SQL += " FROM movimentocc_tce m"
        If glbidUtilizaAplicacao <> enuidAplicacao.semaplicacao Then _SQL += " LEFT JOIN codigoaplicacao ca ON (ca.idcodigoaplicacao = m.cdaplicacao)"
        ' Month bounds are inclusive, so 1 and 5 take months one through five.
        _SQL += String.Format(" WHERE MONTH(m.dtMovimento) Between {0} AND {1}", parMesInicial, parMesFinal)
        ' Source 0 is left out unless fugExisteFonteRecursoZero returns True.
        If Not fugExisteFonteRecursoZero() Then _SQL += " AND m.cdFonteRecurso <> 0"
        If Not String.IsNullOrEmpty(parListaUGs) Then _SQL += " AND m.cdUnidadeGestora IN " & parListaUGs
        _SQL += " ORDER BY m.cdUnidadeGestora"
        _SQL += "         ,m.cdFonteRecurso"
        If glbidUtilizaAplicacao <> enuidAplicacao.semaplicacao Then _SQL += "     ,COALESCE(ca.cdAplicacao,0)"

        ' parDados is always replaced by a new container, even when the load then fails.
        parDados = New clsContainer
        If Not parDados.LoadFromSQL(_SQL, glbDatabaseMvtoODBC) Then
            Return False
        End If
        Return True
    End Function

End Class
