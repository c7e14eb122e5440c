' Creates database objects for the expense-balance reports by sending SQL through the shared
' helpers supCreateRecordset and supExecutaSQL. Each routine first drops its object and ignores
' the outcome of that drop, so the create step runs whether or not the object already exists. One
' routine defines the scalar function FC_dtAnoPPA on the glbDatabasePA connection, and the other
' two define views on the movement connections. SQL text is built in the shared glbSQL variable,
' and glbSnapShot is closed after each successful probe query. Each routine returns a Boolean
' taken from the helper's result, with the polarity noted at each return.
Imports VBLibrary
Imports VBLibrary.VBDatabase
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modQuery

#Region "Query Geral"

#Region "Functions"
    ''' <summary>
    ''' Recreates FC_dtAnoPPA, which maps an ordinal year (1 to 4) of a PPA row to the integer
    ''' stored for that year.
    ''' </summary>
    Private Function fun_FC_dtAnoPPA() As Boolean
        ' res becomes True only when the create call below returns True, and is otherwise returned
        ' as False.
        Dim res As Boolean = False 'true signfica que deu erro e nao executou o script

        'Drop da Function
        glbSQL = "DROP FUNCTION dbo.FC_dtAnoPPA"
        ' The drop outcome is discarded through the empty branch, so a first run where the
        ' function does not yet exist still reaches the CREATE.
        If Not supCreateRecordset(glbSQL, 128, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            'FUNCAO PARA RECUPERAR A DATA INICIAL DE ACORDO COM O NUMERO DO ANO
        End If
        ' Example with dtInicioPPA 10 and dtFinalPPA 13: @nrAno 1 gives 10, 2 gives 11, 3 gives
        ' 12, and 4 or any other value, including 0 or negatives, falls to ELSE and gives 13. Year
        ' 2 counts up from the start and year 3 counts down from the end, so the middle years
        ' depend on both stored bounds.
        glbSQL = "CREATE FUNCTION dbo.FC_dtAnoPPA(@cdPPA INTEGER, @nrAno INTEGER) RETURNS INTEGER AS "
        glbSQL = glbSQL & "BEGIN "
        glbSQL = glbSQL & "  RETURN("
        ' As a scalar subquery inside RETURN, a @cdPPA with no matching PPA row yields NULL. TOP 1
        ' keeps the result single-valued if the key were repeated.
        glbSQL = glbSQL & "     SELECT TOP 1 "
        glbSQL = glbSQL & "        (CASE "
        glbSQL = glbSQL & "           WHEN @nrAno = 1 THEN "
        glbSQL = glbSQL & "              dtInicioPPA "
        glbSQL = glbSQL & "           WHEN @nrAno = 2 THEN "
        glbSQL = glbSQL & "              dtInicioPPA + 1 "
        glbSQL = glbSQL & "           WHEN @nrAno = 3 THEN "
        glbSQL = glbSQL & "              dtFinalPPA - 1 "
        glbSQL = glbSQL & "           ELSE "
        glbSQL = glbSQL & "              dtFinalPPA "
        glbSQL = glbSQL & "           END) AS dtAno "
        glbSQL = glbSQL & "     FROM PPA "
        glbSQL = glbSQL & "        WHERE cdChavePrimaria = @cdPPA"
        glbSQL = glbSQL & "  ) "
        glbSQL = glbSQL & "END"

        ' Only this create call decides the return value. A failed drop above has no effect on it.
        If Not supCreateRecordset(glbSQL, 0, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

        Else
            res = True
        End If

        Return res
    End Function
#End Region
    ''' <summary>
    ''' Rebuilds DATAVIEW_SALDO_DESPESA_CONSORCIO only after three probe queries succeed. res is
    ''' True when any probe returns False, or when the final create returns True, and False when the
    ''' create returns False.
    ''' </summary>
    Private Function fun_DATAVIEW_Saldo_Despesa_Consorcio() As Boolean


        Dim res As Boolean = False 'true signfica que deu erro e nao executou o script


        'Drop view

        If Not supCreateRecordset("DROP VIEW DATAVIEW_SALDO_DESPESA_CONSORCIO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If
        'Create View
        glbSQL = "SELECT TOP 1 1 FROM RELLRFConsorcioPublico"

        ' Probes that RELLRFConsorcioPublico can be read. If it cannot, res is set to True and the
        ' nested branches, including the CREATE, are skipped.
        If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            res = True
        Else
            ' After a successful probe the open recordset is closed so the next probe can reuse
            ' glbSnapShot.
            glbSnapShot.Close()
            ' Selecting idConsorcioPublico by name makes this probe fail when Despesa lacks that
            ' column, and the view below filters on it.
            glbSQL = "SELECT TOP 1 idConsorcioPublico FROM Despesa"

            If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                res = True
            Else

                glbSnapShot.Close()
                ' Same column check for DespesaSecundaria, the last guard before the view text is
                ' built.
                glbSQL = "SELECT TOP 1 idConsorcioPublico FROM DespesaSecundaria"

                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    res = True
                Else
                    glbSnapShot.Close()

                    ' The view stacks three row sets with UNION ALL, then sums them per unit,
                    ' expense, nature and month. Example: branch rows for one expense in month 3
                    ' with vlPago 100 and an LRF row with vlPrestacaoConta 40 collapse into one
                    ' row with vlPago 100 and VlPrestacaoContaRF 40.
                    glbSQL = "CREATE VIEW DATAVIEW_SALDO_DESPESA_CONSORCIO AS "
                    glbSQL = glbSQL & "SELECT"
                    glbSQL = glbSQL & "   cdUnidadeGestora,"
                    glbSQL = glbSQL & "   cdDespesa,"
                    glbSQL = glbSQL & "   cdNaturezaDespesa,"
                    glbSQL = glbSQL & "   idNaturezaDespesa,"
                    glbSQL = glbSQL & "   NrMes,"
                    glbSQL = glbSQL & "   SUM(vlPago)                         AS vlPago,"
                    glbSQL = glbSQL & "   SUM(VlPrestacaoContaRecAntecipados) AS VlPrestacaoContaRecAntecipados,"
                    glbSQL = glbSQL & "   SUM(VlPrestacaoContaRF)             AS VlPrestacaoContaRF"
                    glbSQL = glbSQL & " FROM"
                    glbSQL = glbSQL & "   ("
                    glbSQL = glbSQL & "   SELECT"
                    glbSQL = glbSQL & "     Despesa.cdUnidadeGestora,"
                    glbSQL = glbSQL & "     Despesa.cdDespesa,"
                    glbSQL = glbSQL & "     Despesa.cdNaturezaDespesa,"
                    glbSQL = glbSQL & "     Despesa.idNaturezaDespesa,"
                    glbSQL = glbSQL & "     MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento)        AS NrMes,"
                    glbSQL = glbSQL & "     SUM(DATAVIEW_SALDO_DESPESA.vlPagoMenosEstorno)   AS vlPago,"
                    glbSQL = glbSQL & "     (SUM(DATAVIEW_SALDO_DESPESA.vlPrestacaoContas) - SUM(DATAVIEW_SALDO_DESPESA.vlEstornoPrestacaoContas)) AS VlPrestacaoContaRecAntecipados,"
                    ' Zero placeholder that keeps this branch's column count and types aligned
                    ' with the third branch, which supplies the only nonzero values for this
                    ' column.
                    glbSQL = glbSQL & "     CAST(0 AS MONEY)                              AS VlPrestacaoContaRF"
                    glbSQL = glbSQL & "   FROM"
                    glbSQL = glbSQL & "     (SELECT"
                    glbSQL = glbSQL & "        cdUnidadeGestora,"
                    glbSQL = glbSQL & "        cdDespesa,"
                    glbSQL = glbSQL & "        cdDespesaPrincipal,"
                    glbSQL = glbSQL & "        TodasDespesas.cdNaturezaDespesa,"
                    glbSQL = glbSQL & "        TodasDespesas.idNaturezaDespesa,"
                    glbSQL = glbSQL & "        TodasDespesas.idConsorcioPublico "
                    glbSQL = glbSQL & "      FROM"
                    glbSQL = glbSQL & "        DATAVIEW_DESPESA_DESPESASECUNDARIA AS TodasDespesas) AS Despesa"
                    ' First branch: balance rows match the expense code directly, which picks up
                    ' movements posted against the expense itself.
                    glbSQL = glbSQL & "     INNER JOIN DATAVIEW_SALDO_DESPESA"
                    glbSQL = glbSQL & "       ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    glbSQL = glbSQL & "          AND DATAVIEW_SALDO_DESPESA.cdDespesa = Despesa.cdDespesa"
                    ' Only expenses whose idConsorcioPublico is -1 are included in this branch and
                    ' the next.
                    glbSQL = glbSQL & "   WHERE  Despesa.IdConsorcioPublico = -1"
                    glbSQL = glbSQL & "   GROUP  BY"
                    glbSQL = glbSQL & "     Despesa.cdUnidadeGestora,"
                    glbSQL = glbSQL & "     Despesa.cdDespesa,"
                    glbSQL = glbSQL & "     Despesa.cdNaturezaDespesa,"
                    glbSQL = glbSQL & "     Despesa.idNaturezaDespesa,"
                    glbSQL = glbSQL & "     MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento)"
                    glbSQL = glbSQL & "    "
                    glbSQL = glbSQL & "    UNION ALL"
                    ' Second branch: movements recorded under a secondary expense carry the
                    ' principal code in cdDespesa and the secondary code in cdDespesaSecundaria,
                    ' so both are matched here.
                    glbSQL = glbSQL & "   SELECT"
                    glbSQL = glbSQL & "     Despesa.cdUnidadeGestora,"
                    glbSQL = glbSQL & "     Despesa.cdDespesa,"
                    glbSQL = glbSQL & "     Despesa.cdNaturezaDespesa,"
                    glbSQL = glbSQL & "     Despesa.idNaturezaDespesa,"
                    glbSQL = glbSQL & "     MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento)       AS NrMes,"
                    glbSQL = glbSQL & "     SUM(DATAVIEW_SALDO_DESPESA.vlPagoMenosEstorno)  AS vlPago,"
                    glbSQL = glbSQL & "     (SUM(DATAVIEW_SALDO_DESPESA.vlPrestacaoContas) - SUM(DATAVIEW_SALDO_DESPESA.vlEstornoPrestacaoContas)) AS VlPrestacaoContaRecAntecipados,"
                    glbSQL = glbSQL & "     CAST(0 AS MONEY)                              AS VlPrestacaoContaRF"
                    glbSQL = glbSQL & "   FROM"
                    glbSQL = glbSQL & "     (SELECT"
                    glbSQL = glbSQL & "        cdUnidadeGestora,"
                    glbSQL = glbSQL & "        cdDespesa,"
                    glbSQL = glbSQL & "        cdDespesaPrincipal,"
                    glbSQL = glbSQL & "        TodasDespesas.cdNaturezaDespesa,"
                    glbSQL = glbSQL & "        TodasDespesas.idNaturezaDespesa,"
                    glbSQL = glbSQL & "        TodasDespesas.idConsorcioPublico "
                    glbSQL = glbSQL & "      FROM"
                    glbSQL = glbSQL & "        DATAVIEW_DESPESA_DESPESASECUNDARIA AS TodasDespesas) AS Despesa"
                    glbSQL = glbSQL & "     INNER JOIN DATAVIEW_SALDO_DESPESA"
                    glbSQL = glbSQL & "       ON DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    glbSQL = glbSQL & "          AND DATAVIEW_SALDO_DESPESA.cdDespesa = DESPESA.CDDESPESAPRINCIPAL"
                    glbSQL = glbSQL & "          AND DATAVIEW_SALDO_DESPESA.cdDespesaSecundaria =  Despesa.cdDespesa "
                    glbSQL = glbSQL & "   WHERE  Despesa.IdConsorcioPublico = -1"
                    glbSQL = glbSQL & "   GROUP  BY"
                    glbSQL = glbSQL & "     Despesa.cdUnidadeGestora,"
                    glbSQL = glbSQL & "     Despesa.cdDespesa,"
                    glbSQL = glbSQL & "     Despesa.cdNaturezaDespesa,"
                    glbSQL = glbSQL & "     Despesa.idNaturezaDespesa,"
                    glbSQL = glbSQL & "     MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento)"
                    glbSQL = glbSQL & "    "
                    glbSQL = glbSQL & "    UNION ALL"
                    glbSQL = glbSQL & "    "
                    ' Third branch: reported accountability values from RELLRFConsorcioPublico,
                    ' with the nature fields looked up by cdDespesa alone.
                    glbSQL = glbSQL & "    SELECT"
                    glbSQL = glbSQL & "      RELLRFConsorcioPublico.cdUnidadeGestora,"
                    glbSQL = glbSQL & "      RELLRFConsorcioPublico.cdDespesa,"
                    glbSQL = glbSQL & "      DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa, "
                    glbSQL = glbSQL & "      DATAVIEW_DESPESA_DESPESASECUNDARIA.idNaturezaDespesa, "
                    glbSQL = glbSQL & "      RELLRFConsorcioPublico.NrMes,"
                    glbSQL = glbSQL & "      CAST(0 AS MONEY)                        as vlPago,"
                    ' Column names of a UNION come from the first branch, so these aliases are
                    ' ignored. Values map by position, and vlPrestacaoConta lands in
                    ' VlPrestacaoContaRF.
                    glbSQL = glbSQL & "      CAST(0 AS MONEY)                        as VlPrestacaoContaRecAntecidados,"
                    glbSQL = glbSQL & "      RELLRFConsorcioPublico.vlPrestacaoConta as VlPrestacaoContaLRF"
                    glbSQL = glbSQL & "    FROM"
                    glbSQL = glbSQL & "      RELLRFConsorcioPublico"
                    glbSQL = glbSQL & "    INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA ON RELLRFConsorcioPublico.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa "
                    glbSQL = glbSQL & "  "
                    glbSQL = glbSQL & "  ) AS PrestacaoContas"
                    glbSQL = glbSQL & " "
                    ' Grouping by month merges the three branches, so one output row per key can
                    ' carry both paid and reported amounts.
                    glbSQL = glbSQL & " GROUP  BY"
                    glbSQL = glbSQL & "   cdUnidadeGestora,"
                    glbSQL = glbSQL & "   cdDespesa,"
                    glbSQL = glbSQL & "   cdNaturezaDespesa, "
                    glbSQL = glbSQL & "   idNaturezaDespesa, "
                    glbSQL = glbSQL & "   NrMes"

                    ' res becomes True only when this create call returns True.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Else
                        res = True
                    End If
                End If
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Recreates DATAVIEW_SALDO_DOCUMENTO_EXTRA, one row per movement with no aggregation. Rows
    ''' come from Movimento and MovimentoRestos where idEmpenho is 2 and the movement type is 450,
    ''' 451, 453 or 454.
    ''' </summary>
    Private Function fun_DATAVIEW_SALDO_DOCUMENTO_EXTRA() As Boolean
        Dim objSql As New VBSQL
        'DROP View
        supExecutaSQL("DROP VIEW DATAVIEW_SALDO_DOCUMENTO_EXTRA", 128, glbDatabaseMvtoODBC)

        ' The inner CASE columns split each Movimento row by type. A type 453 row of 80 whose
        ' history is not 455 gives vlPagoMenosEstorno 80, vlPagoMenosEstornoFinanceiro 80 and
        ' vlRetencaoMenosEstorno 0. MovimentoRestos rows put a signed amount only in vl450: 450
        ' and 454 add, while 451 and 453 subtract. A type 451 restos row of 30 therefore shows
        ' vlEmpenhadoBruto and vlEmpenhadoLiquido of -30 and zero payments.
        If supExecutaSQL(" CREATE VIEW DATAVIEW_SALDO_DOCUMENTO_EXTRA as " &
                        " SELECT cdUnidadeGestora, idEmpenho, nrEmpenho, dtAnoEmissao, dtMovimento" &
                        "      , vl450                                   vlEmpenhadoBruto" &
                        "      , vl451                                   vlAnulado" &
                        "      , (vl450-vl451)                           vlEmpenhadoLiquido" &
                        "      , (vl450-vl451)                           vlLiquidadoMenosEstorno" &
                        "      , (vl453-vl454) + (vl453hs455-vl454hs456) vlPagoMenosEstorno" &
                        "      , (vl453-vl454) - (vl453hs455-vl454hs456) vlPagoMenosEstornoFinanceiro" &
                        "      , (vl453hs455-vl454hs456)                 vlRetencaoMenosEstorno" &
                        " FROM (" &
                        "        SELECT cdUnidadeGestora, idEmpenho, nrEmpenho, dtAnoEmissao, dtMovimento, " &
                        "               CASE WHEN cdTipoMovimento = 450 THEN vlMovimento ELSE 0 END vl450," &
                        "               CASE WHEN cdTipoMovimento = 451 THEN vlMovimento ELSE 0 END vl451," &
                        "               CASE WHEN cdTipoMovimento = 453 THEN vlMovimento ELSE 0 END vl453," &
                        "               CASE WHEN cdTipoMovimento = 453 AND cdHistoricoSistema = 455 THEN vlMovimento ELSE 0 END vl453hs455," &
                        "               CASE WHEN cdTipoMovimento = 454 THEN vlMovimento ELSE 0 END vl454," &
                        "               CASE WHEN cdTipoMovimento = 454 AND cdHistoricoSistema = 456 THEN vlMovimento ELSE 0 END vl454hs456" &
                        "          FROM Movimento" &
                        "         WHERE idEmpenho = 2" &
                        "           AND cdTipoMovimento IN (450,451,453,454) " &
                        " UNION ALL " &
                        "        SELECT cdUnidadeGestora, idEmpenho, nrEmpenho, dtAnoEmissao, dtMovimento, " &
                        "               CASE WHEN cdTipoMovimento IN (450,454) THEN vlMovimento " &
                        "          ELSE CASE WHEN cdTipoMovimento IN (451,453) THEN vlMovimento * -1 " &
                        "          ELSE 0 END END vl450," &
                        "          0 vl451," &
                        "          0 vl453," &
                        "          0 vl453hs455," &
                        "          0 vl454," &
                        "          0 vl454hs456" &
                        "          FROM MovimentoRestos" &
                        "         WHERE idEmpenho = 2" &
                        "           AND cdTipoMovimento IN (450,451,453,454) " &
                        "      ) MovimentoExtra", , glbDatabaseMvtoODBC) = True Then
            ' The polarity is inverted here: a True result from supExecutaSQL for the create
            ' returns False.
            Return False
        Else
            ' Any other result from the create returns True.
            Return True
        End If
    End Function


#End Region

End Module
