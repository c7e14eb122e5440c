' These routines snapshot several payroll reference tables into their _HISTORICO tables and stamp
' each copied row with the reference date glbDtRef. Each SalvaHistorico_ function first deletes
' the rows already stored for that date and then runs an INSERT ... SELECT copy, so rerunning the
' same month replaces the snapshot instead of duplicating it. Tables in the company database get
' their column list from BuscaStringCampos, which reads the history table's columns from the
' catalog. Tables in the main database are filtered and stamped with glbCdEmpresa and list their
' columns explicitly. The import-sequence copy keys its rows by a calendar id looked up from the
' reference date.
Imports SuControls
Imports GP.Dominio
Imports SULibrary
Imports VbLibrary
Imports Toast
Imports GARMETIX.GP.Utils

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Copies INDICADORECONOMICO into history in the main database, scoped to the current company.
    ''' Returns True only when both the delete and the insert report success.
    ''' </summary>
    Private Function SalvaHistorico_INDICADORECONOMICO() As Boolean

        ' Stays False on every failure path, so the caller gets False unless the insert succeeds.
        Dim bSucesso As Boolean = False
        ' The date is always formatted month first as mm/dd/yyyy and wrapped in # as a date
        ' literal, whatever the machine's locale; the same text is reused in the INSERT so both
        ' statements hit the same date.
        Dim SQL As String = "DELETE FROM INDICADORECONOMICO_HISTORICO " &
                            "WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL & " AND cdEmpresa = " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            ' The source table is not filtered by company, so every row in INDICADORECONOMICO is
            ' stamped with the current glbCdEmpresa. The INSERT has no column list, so the SELECT
            ' order must match the history table's column order.
            SQL = "INSERT INTO INDICADORECONOMICO_HISTORICO" &
                    " SELECT " & glbCdEmpresa & " as cdEmpresa" &
                    " ,cdIndicador" &
                    " ,DsIndicador" &
                    ",TpIndicador" &
                    ",#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# as DtReferencia" &
                    " FROM INDICADORECONOMICO"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                ' Leaving here returns False, but the delete has already run, so the history for
                ' this date and company is now empty.
                Exit Function
            End If

            bSucesso = True

        End If

        ' Assigning to the function name sets the return value.
        SalvaHistorico_INDICADORECONOMICO = bSucesso
    End Function

    ''' <summary>
    ''' Same delete-then-copy pattern against the company database. The delete has no company
    ''' filter, so it removes every history row for the date in that database.
    ''' </summary>
    Private Function SalvaHistorico_CARGOSALARIOFAIXA() As Boolean

        Dim bSucesso As Boolean = False
        Dim SQL As String = "DELETE FROM CARGOSALARIOFAIXA_HISTORICO " &
                            "WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            ' The column list comes from the history table's own columns in order, with
            ' DtReferencia replaced by the date literal. Every other history column must therefore
            ' exist under the same name in CARGOSALARIOFAIXA.
            SQL = "INSERT INTO CARGOSALARIOFAIXA_HISTORICO" &
                   " SELECT " & BuscaStringCampos("CARGOSALARIOFAIXA_HISTORICO") &
                   " FROM CARGOSALARIOFAIXA"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                ' Returns False with that month's history already deleted.
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_CARGOSALARIOFAIXA = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of CONVENIO into CONVENIO_HISTORICO in the company database, using the
    ''' catalog-built column list.
    ''' </summary>
    Private Function SalvaHistorico_CONVENIO() As Boolean

        Dim bSucesso As Boolean = False
        Dim SQL As String = "DELETE FROM CONVENIO_HISTORICO " &
                            "WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            ' If BuscaStringCampos fails it returns no text, the SELECT has no columns, the insert
            ' fails, and the function returns False.
            SQL = "INSERT INTO CONVENIO_HISTORICO" &
                   " SELECT " & BuscaStringCampos("CONVENIO_HISTORICO") &
                   " FROM CONVENIO"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_CONVENIO = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of DEPENDENTEVERBA. It follows the same delete-then-insert order, so a failed
    ''' insert leaves the month empty rather than stale.
    ''' </summary>
    Private Function SalvaHistorico_DEPENDENTEVERBA() As Boolean

        Dim bSucesso As Boolean = False
        Dim SQL As String = "DELETE FROM DEPENDENTEVERBA_HISTORICO " &
                            "WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            SQL = "INSERT INTO DEPENDENTEVERBA_HISTORICO" &
                   " SELECT " & BuscaStringCampos("DEPENDENTEVERBA_HISTORICO") &
                   " FROM DEPENDENTEVERBA"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_DEPENDENTEVERBA = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of INSTALACAOFPAS in the company database with the catalog-built column list.
    ''' </summary>
    Private Function SalvaHistorico_INSTALACAOFPAS() As Boolean

        Dim bSucesso As Boolean = False
        Dim SQL As String = "DELETE FROM INSTALACAOFPAS_HISTORICO " &
                            "WHERE DtReferencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            SQL = "INSERT INTO INSTALACAOFPAS_HISTORICO" &
                   " SELECT " & BuscaStringCampos("INSTALACAOFPAS_HISTORICO") &
                   " FROM INSTALACAOFPAS"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_INSTALACAOFPAS = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of SALARIOESTRUTURA. Note the space after the opening # in the delete's date
    ''' literal, kept as written.
    ''' </summary>
    Private Function SalvaHistorico_SALARIOESTRUTURA() As Boolean

        Dim bSucesso As Boolean = False
        Dim SQL As String = "DELETE FROM SALARIOESTRUTURA_HISTORICO " &
                            "WHERE DtReferencia = # " & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            SQL = "INSERT INTO SALARIOESTRUTURA_HISTORICO" &
                   " SELECT " & BuscaStringCampos("SALARIOESTRUTURA_HISTORICO") &
                   " FROM SALARIOESTRUTURA"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_SALARIOESTRUTURA = bSucesso
    End Function

    ''' <summary>
    ''' Declared without As, so the return type is Object and the caller receives the Boolean boxed
    ''' in it.
    ''' </summary>
    Private Function SalvaHistorico_SALARIOESTRUTURANIVEL()
        ' Without an As clause the type is inferred from False when Option Infer is on.
        Dim bSucesso = False
        Dim SQL As String = "DELETE FROM SALARIOESTRUTURANIVEL_HISTORICO " &
                            "WHERE DtReferencia = # " & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            SQL = "INSERT INTO SALARIOESTRUTURANIVEL_HISTORICO" &
                   " SELECT " & BuscaStringCampos("SALARIOESTRUTURANIVEL_HISTORICO") &
                   " FROM SALARIOESTRUTURANIVEL"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_SALARIOESTRUTURANIVEL = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of VERBAAFASTAMENTO in the company database. Like the function above, it returns
    ''' Object.
    ''' </summary>
    Private Function SalvaHistorico_VERBAAFASTAMENTO()
        Dim bSucesso = False
        Dim SQL As String = "DELETE FROM VERBAAFASTAMENTO_HISTORICO " &
                            "WHERE DtReferencia = # " & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            SQL = "INSERT INTO VERBAAFASTAMENTO_HISTORICO" &
                   " SELECT " & BuscaStringCampos("VERBAAFASTAMENTO_HISTORICO") &
                   " FROM VERBAAFASTAMENTO"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_VERBAAFASTAMENTO = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of DEPENDENTE in the company database using the catalog-built column list.
    ''' </summary>
    Private Function SalvaHistorico_DEPENDENTE()
        Dim bSucesso = False
        Dim SQL As String = "DELETE FROM DEPENDENTE_HISTORICO " &
                            "WHERE DtReferencia = # " & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            SQL = "INSERT INTO DEPENDENTE_HISTORICO" &
                   " SELECT " & BuscaStringCampos("DEPENDENTE_HISTORICO") &
                   " FROM DEPENDENTE"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_DEPENDENTE = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of TIPODESLIGAMENTO in the main database. The delete is limited to the current
    ''' company and the copy is stamped with it, like the indicator copy.
    ''' </summary>
    Private Function SalvaHistorico_TIPODESLIGAMENTO()
        Dim bSucesso = False
        Dim SQL As String = "DELETE FROM TIPODESLIGAMENTO_HISTORICO " &
                            "WHERE DtReferencia = # " & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL & " AND cdEmpresa = " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            ' The columns are listed by hand with cdEmpresa first and DtReferencia last. Because
            ' the INSERT has no column list, adding a column to either table means updating this
            ' order to match the history table.
            SQL = "INSERT INTO TIPODESLIGAMENTO_HISTORICO " &
                  " SELECT " & glbCdEmpresa & " as cdEmpresa" &
                  "        ,CdDesligamento  " &
                  "        ,InRecolheGrfp " &
                  "        ,DsDesligamento " &
                  "        ,CdRais " &
                  "        ,CdCaged " &
                  "        ,InAvisoPrevio " &
                  "        ,cdTipoMediaAvisoPrevio " &
                  "        ,nrDiasAvisoPrevio " &
                  ",#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# as DtReferencia" &
                    " FROM TIPODESLIGAMENTO"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_TIPODESLIGAMENTO = bSucesso
    End Function

    ''' <summary>
    ''' Snapshot of INTERVALODESLIGAMENTO in the main database, scoped to glbCdEmpresa the same way
    ''' as the dismissal types.
    ''' </summary>
    Private Function SalvaHistorico_INTERVALODESLIGAMENTO_HISTORICO()
        Dim bSucesso = False
        Dim SQL As String = "DELETE FROM INTERVALODESLIGAMENTO_HISTORICO " &
                            "WHERE DtReferencia = # " & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        'deleta historico do mes, se houver
        If supCreateRecordset(SQL & " AND cdEmpresa = " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            ' The hand-written column order must match INTERVALODESLIGAMENTO_HISTORICO position by
            ' position, since values are inserted by position, not by name.
            SQL = "INSERT INTO INTERVALODESLIGAMENTO_HISTORICO " &
                  " SELECT " & glbCdEmpresa & " as cdEmpresa" &
                  "       ,CdSaqueFgts " &
                  "       ,pcMultaAtraso " &
                  "       ,CdDesligamento " &
                  "       ,vlMesesMinimo" &
                  "       ,vlMesesMaximo" &
                  "       ,InSaldoSalario" &
                  "       ,in13Salario" &
                  "       ,cdTipoMedia13Salario " &
                  "       ,InFeriasVencidas " &
                  "       ,pcFeriasVencidas1Terco " &
                  "       ,pcFeriasVencidas1TercoMedia " &
                  "       ,pcFeriasProporcionaisTercoMed " &
                  "       ,cdTipoMediaFeriasVencidas " &
                  "       ,InFeriasProporcionais " &
                  "       ,pcFeriasProporcionais1Terco " &
                  "       ,cdTipoMediaFeriasProporcionais " &
                  "       ,CdMovimentacaoFgts " &
                  "       ,pcFGTSMulta " &
                  "       ,InSaldoSalarioAnalitico " &
                  "       ,in14Salario " &
                  "       ,cdTipoMedia14Salario " &
          ",#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# as DtReferencia" &
                  " FROM INTERVALODESLIGAMENTO"

            'insere nova copia do realizado
            If supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) <> True Then
                Exit Function
            End If

            bSucesso = True

        End If

        SalvaHistorico_INTERVALODESLIGAMENTO_HISTORICO = bSucesso
    End Function

    ''' <summary>
    ''' Copies SEQUENCIAIMPORTACAO into history keyed by a calendar id instead of a date column. It
    ''' uses supExecutaSQL on the company database rather than supCreateRecordset.
    ''' </summary>
    Private Function SalvaHistorico_SEQUENCIAIMPORTACAO()
        Dim SQL As String
        Dim lngId As Integer
        Dim objListData As New SULibrary.clsContainer

        ' The default result is False, so a failed lookup or a failed delete both return False.
        SalvaHistorico_SEQUENCIAIMPORTACAO = False

        SQL = "SELECT ID_DIAMESANO"

        SQL = SQL & "  FROM Calendario"

        SQL = SQL & " WHERE DT_DIAMESANO = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

        ' Looks up the calendar row for glbDtRef in the main database. If the load fails, nothing
        ' is deleted or inserted.
        If objListData.LoadFromSQL(SQL, glbDataBaseODBC, 0, False) Then

            lngId = 0

            objListData.MoveFirst()

            ' With no calendar row for the date, lngId stays 0, and both the delete and the insert
            ' then use ID_CALENDARIO 0.
            If Not objListData.EOF Then
                lngId = objListData.FieldByName("ID_DIAMESANO").AsInteger
            End If

            ' Releases the container once the id is read; only lngId is needed afterwards.
            objListData = Nothing

            ' Clears any earlier snapshot for this calendar id so reruns replace it.
            SQL = "DELETE FROM SEQUENCIA_IMPORTACAO_HISTORICO " &
                " WHERE ID_CALENDARIO = " & lngId

            ' The insert runs only after the delete succeeds.
            If supExecutaSQL(SQL, 512, glbDatabaseEmpresaODBC) Then

                ' The columns are renamed into the history table's naming. The CASE turns cdVerba
                ' into ID_VERBA only when it is positive: 15 stays 15, while 0, -1 or NULL all
                ' become NULL.
                SQL =
                    "INSERT INTO SEQUENCIA_IMPORTACAO_HISTORICO " &
                    "   SELECT " & lngId & " AS ID_CALENDARIO, " &
                    "          dtImportacao AS DATA_IMPORTACAO, " &
                    "          tpCalculo AS TIPO_CALCULO, " &
                    "          sqHabilitacao AS SEQUENCIA_HABILITACAO, " &
                    "          nrSequencia AS NUMERO_SEQUENCIA, " &
                    "          dsSequencia AS DESCRICAO_SEQUENCIA, " &
                    "          CASE " &
                    "             WHEN cdVerba = 0 THEN NULL " &
                    "             WHEN cdVerba > 0 THEN cdVerba " &
                    "             ELSE NULL " &
                    "          END AS ID_VERBA, " &
                    "          cdCritica AS CODIGO_CRITICA, " &
                    "          poscdMatricula AS POSICAO_CODIGO_MATRICULA, " &
                    "          possqContrato AS POSICAO_SEQUENCIA_CONTRATO, " &
                    "          ArqImportado AS ARQUIVO_IMPORTADO " &
                    "     FROM SEQUENCIAIMPORTACAO"

                'insere nova copia do realizado
                SalvaHistorico_SEQUENCIAIMPORTACAO = supExecutaSQL(SQL, 512, glbDatabaseEmpresaODBC)
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the SELECT column list for a history table from the catalog's sysobjects and
    ''' syscolumns, in declared column order. DtReferencia is swapped for the reference-date
    ''' literal.
    ''' </summary>
    Private Function BuscaStringCampos(pNomeTabela As String) As String
        Dim SQL As String
        ' Accumulates the comma-separated list. On any failure the function is never assigned and
        ' returns Nothing.
        Dim qt As String = ""

        SQL =
            "select syscolumns.name " &
                "from sysobjects,syscolumns"
        ' Doubling single quotes keeps a table name that contains a quote inside the string
        ' literal.
        SQL = SQL & " where sysobjects.name = '" & Replace(pNomeTabela, "'", "''") & "'"

        ' Ordering by colorder yields the columns in table order, which the positional INSERT ...
        ' SELECT callers depend on.
        SQL = SQL & " and syscolumns.id = sysobjects.id" &
            " order by syscolumns.colorder "

        ' The query runs against the company database, so only tables there are found. The rows
        ' are read through glbSnapShot, the shared recordset this snapshot call fills.
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then

            Do Until glbSnapShot.EOF = True
                ' A comma is added before every name except the first.
                If qt <> "" Then
                    qt = qt & ","
                End If

                ' The match ignores case. For example, history columns A, DtReferencia, B produce
                ' "A,#mm/dd/yyyy# as DtReferencia,B", with the formatted reference date in place
                ' of mm/dd/yyyy.
                Select Case UCase(glbSnapShot!Name.Value)
                    Case "DTREFERENCIA"
                        qt = qt & "#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# as " & glbSnapShot!Name.Value
                    Case Else
                        qt = qt & glbSnapShot!Name.Value
                End Select

                glbSnapShot.MoveNext()
            Loop

            ' Closes the shared recordset after the loop so the next snapshot query can reuse it.
            glbSnapShot.Close()

            BuscaStringCampos = qt
        End If
    End Function
End Class
