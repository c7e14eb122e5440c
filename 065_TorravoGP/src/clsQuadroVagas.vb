' Builds and runs SQL over the QUADRO_VAGAS tables, their LOTACAO and NIVEL validity windows and
' the RATEIO rows under them. It also counts rows from FichaFinanceiraHeader, Funcionario,
' MovimentoFuncao and HISTORICOAFASTAMENTO for a given CARGO code and reference date. Each method
' either returns a finished SQL string, returns a fragment meant to be spliced into another
' statement's select list or join chain, or opens a forward-only recordset through
' supCreateRecordset, reads the first row and closes it. The RetornaSQLQuadroVagasConsulta*
' builders are assembled from the fragment builders, so the aliases those fragments expect (Cargo,
' QVV, MOVV, LT, QVNR) must stay in step. Several builders and both AjustarValidadeAte* routines
' read the ID_* properties rather than parameters, so callers set those first; writes go through
' supExecutaSQL.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

''' <summary>
''' The only instance state is the six ID fields behind the properties; every other input comes from
''' arguments and from the glb* globals for database, ODBC source, platform and main organograma.
''' </summary>
Public Class clsQuadroVagas
    Private glfID_Cargo As Integer
    Private glfID_QuadroVagas As Integer
    Private glfID_QuadroVagasLotacao As Integer
    Private glfID_QuadroVagasNivel As Integer
    Private glfID_Lotacao As Integer
    Private glfID_Nivel As Integer

    Public Property ID_Lotacao() As Integer
        Get
            Return glfID_Lotacao
        End Get
        Set(ByVal value As Integer)
            glfID_Lotacao = value
        End Set
    End Property
    Public Property ID_Nivel() As Integer
        Get
            Return glfID_Nivel
        End Get
        Set(ByVal value As Integer)
            glfID_Nivel = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the cargo code has at least one QUADRO_VAGAS row (PCondicao 1), one
    ''' QUADRO_VAGAS_LOTACAO row (2) or one QUADRO_VAGAS_NIVEL row (3). Returns False when no row
    ''' matches or the recordset cannot be opened; no column is read, only whether a first row
    ''' exists.
    ''' </summary>
    Public Function RetornaControleQuadroVagas(
           pCargo As Int16,
           Optional PCondicao As Int16 = 1,
           Optional pValidaTPCargoTemporario As Boolean = False) As Boolean

        Dim snpWork As DAORecordset
        Dim pSql As String

        pSql = ""

        RetornaControleQuadroVagas = False
        ' With pValidaTPCargoTemporario set, a cargo whose TPCARGO is 3 short-circuits to True
        ' before any QUADRO_VAGAS table is consulted.
        If pValidaTPCargoTemporario Then
            pSql = " SELECT * FROM CARGO C " & _
                   " WHERE C.TPCARGO = 3 AND C.CdCargo =  " & CType(pCargo, String)
            If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then
                Exit Function
            End If
            If Not snpWork.EOF Then
                RetornaControleQuadroVagas = True
                snpWork.Close()
                Exit Function
            End If
        End If

        ' A PCondicao outside 1 to 3 matches no Case, so pSql keeps what it already held: empty,
        ' or the TPCARGO query when that check ran and found no row.
        Select Case CType(PCondicao, Int16)
            Case 1
                pSql = " SELECT * FROM QUADRO_VAGAS QV " & _
                       "    INNER JOIN CARGO C " & _
                       "        ON QV.IDF_CARGO = C.ID " & _
                       "  WHERE C.CdCargo =  " & CType(pCargo, String)
            Case 2
                pSql = "SELECT * FROM QUADRO_VAGAS_LOTACAO QVL " & _
                       " INNER JOIN QUADRO_VAGAS QV " & _
                       "    ON QV.ID = QVL.IDF_QUADRO_VAGAS " & _
                       " INNER JOIN CARGO C " & _
                       "    ON QV.IDF_CARGO = C.ID " & _
                       " WHERE C.CdCargo = " & CType(pCargo, String)
            Case 3
                pSql = "SELECT * FROM QUADRO_VAGAS_NIVEL QVN " & _
                       " INNER JOIN QUADRO_VAGAS QV " & _
                       "    ON QV.ID = QVN.IDF_QUADRO_VAGAS " & _
                       " INNER JOIN CARGO C " & _
                       "    ON QV.IDF_CARGO = C.ID " & _
                       " WHERE C.cdCargo = " & CType(pCargo, String)
        End Select
        ' The same recordset variable is reused for this second query.
        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If
        If Not snpWork.EOF Then
            RetornaControleQuadroVagas = True
        End If
        snpWork.Close()
    End Function
    ''' <summary>
    ''' Finds the QUADRO_VAGAS_NIVEL_RATEIO row for the cargo code and NR_NIVEL whose
    ''' QUADRO_VAGAS_NIVEL window contains PDataRef. It returns one of two quantities from the first
    ''' matching row, chosen by the PCondicao text, or 0 when no row matches or the query cannot be
    ''' opened.
    ''' </summary>
    Public Function RetornaQuantidadeVagasNivel(
                pcdCargo As Short,
                PDataRef As String,
                PNivel As Short,
                PCondicao As String) _
                As Short

        Dim pSql As String
        Dim pRsWork As DAORecordset

        ' QV.QT_VAGAS is renamed QTD_QUADRO_VAGAS so it stays distinct from the QT_VAGAS column
        ' that QR.* brings in (the column GravaQuadroVagasNivelRateio writes).
        pSql = "SELECT QR.*,QN.*,C.CdCargo, QV.QT_VAGAS AS QTD_QUADRO_VAGAS"

        RetornaQuantidadeVagasNivel = 0
        ' A window with a null DT_FIM is compared against the far-future COALESCE sentinel, so an
        ' open window counts as valid on the reference date.
        If Not supCreateRecordset(pSql & " FROM   QUADRO_VAGAS_NIVEL_RATEIO QR" & _
                                        "        INNER JOIN QUADRO_VAGAS_NIVEL QN" & _
                                        "                ON QN.ID = QR.IDF_QUADRO_VAGAS_NIVEL" & _
                                        "        INNER JOIN QUADRO_VAGAS QV" & _
                                        "                ON QV.ID = QN.IDF_QUADRO_VAGAS" & _
                                        "        INNER JOIN CARGO C" & _
                                        "                ON C.ID = QV.IDF_CARGO" & _
                                        " Where #" & Format6(PDataRef, "MM/dd/YYYY", 0, 0) & "# BETWEEN QN.DT_INICIO AND COALESCE(QN.DT_FIM, '12/30/2099')" & _
                                        "        AND C.CdCargo = " & CType(pcdCargo, String) & _
                                        "       AND NR_NIVEL = " & CType(PNivel, String), 0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, pRsWork) Then
            Exit Function
        End If

        If Not pRsWork.EOF Then
            ' Only these two exact texts are recognised; any other PCondicao leaves the result at
            ' 0 even when a row was found.
            If PCondicao = "QUADROVAGAS" Then
                RetornaQuantidadeVagasNivel = Val(pRsWork!QT_VAGAS.Value)
            ElseIf PCondicao = "QUADROVAGASNIVEL" Then
                RetornaQuantidadeVagasNivel = Val(pRsWork!QTD_QUADRO_VAGAS.Value)
            End If
        Else
            RetornaQuantidadeVagasNivel = 0
        End If

        pRsWork.Close()

    End Function
    ''' <summary>
    ''' Counts FichaFinanceiraHeader rows with tpRegistro 0 for the cargo at exactly the PDataRef
    ''' competence whose work place maps through LOTACAO.cdLocal to the given lotação code. Matching
    ''' is exact on CDLOTACAO, unlike the LIKE prefix match used by the Consulta builders.
    ''' </summary>
    Public Function RetornaQuantidadeVagasOcupadasLotacao(
           pcdCargo As Short,
           PDataRef As String,
           PcdLotacao As String) As Short

        Dim pSql As String
        Dim pRsWork As DAORecordset

        ' Single quotes in PcdLotacao are doubled by Replace, so the code stays one SQL string
        ' literal: a code containing one apostrophe is sent with two.
        pSql = "SELECT count(FICHA.cdcargo) as qtVagasOcupadas" &
               " FROM  FichaFinanceiraHeader FICHA" &
               " INNER JOIN LOTACAO L ON L.cdLocal = FICHA.cdLocalTrabalho" &
               " where FICHA.tpRegistro = 0 " &
               "  AND FICHA.cdCargo = " & CType(Val(pcdCargo), String) &
               "  AND FICHA.dtcompetencia = #" & Format6(PDataRef, "mm/dd/yyyy", 0, 0) & "#" &
               "  AND L.CDLOTACAO = '" & Replace(PcdLotacao, "'", "''") & "'"

        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, pRsWork) Then
            Exit Function
        End If

        ' An aggregate COUNT without GROUP BY returns one row even when nothing matches, so the
        ' EOF branch only guards the read.
        If Not pRsWork.EOF Then
            RetornaQuantidadeVagasOcupadasLotacao = Val(pRsWork!qtVagasOcupadas.Value)
        Else
            RetornaQuantidadeVagasOcupadasLotacao = 0
        End If

        pRsWork.Close()

    End Function
    ''' <summary>
    ''' Returns, without running it, a SELECT * over QUADRO_VAGAS_NIVEL, its RATEIO rows,
    ''' QUADRO_VAGAS and CARGO for the cargo code, keeping only NIVEL windows that contain PDataRef;
    ''' a null DT_FIM is treated as open through the COALESCE sentinel.
    ''' </summary>
    Public Function RetornaSqlVagasNivel(ParCargo As Short, PDataRef As String) As String
        RetornaSqlVagasNivel =
                "    SELECT *" &
                " FROM  QUADRO_VAGAS_NIVEL QN" &
                "       INNER JOIN QUADRO_VAGAS_NIVEL_RATEIO QR" &
                "               ON QN.ID = QR.IDF_QUADRO_VAGAS_NIVEL" &
                "       INNER JOIN QUADRO_VAGAS QV" &
                "               ON QV.ID = QN.IDF_QUADRO_VAGAS" &
                "       INNER JOIN CARGO C" &
                "               ON C.ID = QV.IDF_CARGO" &
                " WHERE  #" & Format6(PDataRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN QN.DT_INICIO AND COALESCE(QN.DT_FIM, '12/30/2099')" &
                "       AND C.CdCargo = " & CType(ParCargo, String)


    End Function
    ''' <summary>
    ''' Returns SQL that sums QT_VAGAS of the rateio rows under each NIVEL window of one
    ''' QUADRO_VAGAS row whose DT_FIM is null, giving one result row per window start. The LEFT JOIN
    ''' keeps a window that has no rateio rows yet; its SUM then comes back null instead of the row
    ''' disappearing.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasNivelRateioSoma(parID_QV As Integer) As String

        RetornaSQLQuadroVagasNivelRateioSoma =
        " SELECT SUM(QVNR.QT_VAGAS) AS QTVAGASRATEIO " &
        "     ,QVN.DT_INICIO " &
        "     ,QVN.DT_FIM   " &
        " FROM QUADRO_VAGAS QVV " &
        " INNER JOIN QUADRO_VAGAS_NIVEL QVN ON (QVN.IDF_QUADRO_VAGAS = QVV.ID)  " &
        " LEFT JOIN QUADRO_VAGAS_NIVEL_RATEIO QVNR ON (QVNR.IDF_QUADRO_VAGAS_NIVEL = QVN.ID)  " &
        " WHERE QVN.DT_FIM  IS NULL AND QVV.ID = " & parID_QV &
        " GROUP BY QVV.ID, QVN.DT_INICIO, QVN.DT_FIM"
    End Function
    ''' <summary>
    ''' Returns SQL listing MOVIMENTOATOLEGALTABELA rows for one year and one CDCHAVE, restricted to
    ''' CDTABELA = 1. The type descriptions come through LEFT JOINs, so acts without a matching type
    ''' still appear with null descriptions, and the newest year and document number come first.
    ''' </summary>
    Public Function RetornaSQLMovimentoAtoLegal(parID_Ano As Integer, parCdCargo As Integer) As String
        RetornaSQLMovimentoAtoLegal =
        " SELECT A.ID, " &
        "        A.DTANODOCUMENTOLEGAL, " &
        "        A.NRDOCUMENTOLEGAL, " &
        "        A.DTINICIOVALIDADE, " &
        "        C.DSTIPOMOVIMENTOATO, " &
        "        B.DSTIPODOCUMENTOLEGAL " &
        "   FROM MOVIMENTOATOLEGALTABELA A " &
        "   LEFT JOIN TipoDocumentoLegal B ON B.CdTipoDocumentoLegal = A.CdTipoDocumentoLegal " &
        "   LEFT JOIN AtoTipoMovimento C ON C.cdTipoMovimentoAto = A.cdTipoMovimentoAto " &
        "  WHERE A.DTANODOCUMENTOLEGAL = " & CType(parID_Ano, String) &
        "    AND A.CDCHAVE = " & CType(parCdCargo, String) &
        "    AND A.CDTABELA = 1" &
        "  ORDER BY A.DTANODOCUMENTOLEGAL DESC, A.NRDOCUMENTOLEGAL DESC"
    End Function
    ''' <summary>
    ''' Read by RetornaSQLQuadroVagasPorCompetencia, RetornaSQLVerificaDataQuadroVagas and both
    ''' AjustarValidadeAte* routines, which build their WHERE clauses from it; set it before calling
    ''' them.
    ''' </summary>
    Public Property ID_Cargo() As Integer
        Get
            Return glfID_Cargo
        End Get
        Set(ByVal value As Integer)
            glfID_Cargo = value
        End Set
    End Property

    ''' <summary>
    ''' Read by RetornaSqlQuadroVagasLotacao, RetornaSqlQuadroVagasNivel, both
    ''' RetornaSQLVerificaDatasValidade* window checks and
    ''' RetornaSQLVerificaDatasValidadeQuadroVagas; RetornaSQLVerificaDataQuadroVagas uses it to
    ''' exclude the current row.
    ''' </summary>
    Public Property ID_QuadroVagas() As Integer
        Get
            Return glfID_QuadroVagas
        End Get
        Set(ByVal value As Integer)
            glfID_QuadroVagas = value
        End Set
    End Property
    ''' <summary>
    ''' Read by RetornaSQLQuadroVagasLotacaoRateio as the parent window, and by
    ''' RetornaSQLVerificaDatasValidadeQuadroVagasLotacao to leave the window being edited out of
    ''' its overlap check.
    ''' </summary>
    Public Property ID_QuadroVagasLotacao() As Integer
        Get
            Return glfID_QuadroVagasLotacao
        End Get
        Set(ByVal value As Integer)
            glfID_QuadroVagasLotacao = value
        End Set
    End Property
    ''' <summary>
    ''' Read by RetornaSQLQuadroVagasNivelRateio as the parent window, and by
    ''' RetornaSQLVerificaDatasValidadeQuadroVagasNivel to leave the window being edited out of its
    ''' overlap check.
    ''' </summary>
    Public Property ID_QuadroVagasNivel() As Integer
        Get
            Return glfID_QuadroVagasNivel
        End Get
        Set(ByVal value As Integer)
            glfID_QuadroVagasNivel = value
        End Set
    End Property
    ''' <summary>
    ''' Maps a cargo code to its CARGO.ID. It returns 0 when no row matches or the recordset cannot
    ''' be opened, so callers can read 0 as not found; if several rows share the code, the first one
    ''' returned is used.
    ''' </summary>
    Public Function RetornaIDCargo(parCdCargo As Integer) As Integer
        Dim pSql As String
        Dim pRsWork As DAORecordset

        pSql = " SELECT ID "

        RetornaIDCargo = 0

        If Not supCreateRecordset(pSql & "  FROM CARGO  " &
                                           " WHERE cdCargo = " & CType(parCdCargo, String),
                              512,
                              glbDatabase,
                              glbDatabaseEmpresaODBC,
                              dbOpenForwardOnly,
                              glbPlataforma,
                              pRsWork) Then
            Exit Function
        End If

        If Not pRsWork.EOF Then
            RetornaIDCargo = pRsWork!ID.Value
        End If

        pRsWork.Close()

    End Function
    ''' <summary>
    ''' Same lookup for a lotação code, with its quotes doubled. The inner join with EMPRESA on
    ''' cdOrganograma drops any lotação whose organograma has no EMPRESA row, so such a code also
    ''' yields 0.
    ''' </summary>
    Private Function RetornaIDLotacao(parCdLotacao As String) As Integer
        Dim pSql As String
        Dim pRsWork As DAORecordset

        pSql = " SELECT ID "

        RetornaIDLotacao = 0
        If Not supCreateRecordset(pSql & "  FROM LOTACAO A " &
                                            " INNER JOIN EMPRESA B ON B.cdOrganograma = A.cdOrganograma " &
                                            " WHERE A.cdLotacao = '" & Replace(parCdLotacao, "'", "''") & "'",
                              512,
                              glbDatabase,
                              glbDatabaseEmpresaODBC,
                              dbOpenForwardOnly,
                              glbPlataforma,
                              pRsWork) Then
            Exit Function
        End If

        If Not pRsWork.EOF Then
            RetornaIDLotacao = pRsWork!ID.Value
        End If

        pRsWork.Close()

    End Function
    ''' <summary>
    ''' Lotação counterpart of RetornaSQLQuadroVagasNivelRateioSoma: one row per LOTACAO window with
    ''' a null DT_FIM under the given QUADRO_VAGAS row, with the summed rateio QT_VAGAS. The sum is
    ''' null when the window has no rateio rows.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasLotacaoRateioSoma(parID_QV As Integer) As String

        RetornaSQLQuadroVagasLotacaoRateioSoma =
        " SELECT SUM(QVLR.QT_VAGAS) AS QTVAGASRATEIO " &
        "     ,QVL.DT_INICIO " &
        "     ,QVL.DT_FIM   " &
        " FROM QUADRO_VAGAS QVV " &
        " INNER JOIN QUADRO_VAGAS_LOTACAO QVL ON (QVL.IDF_QUADRO_VAGAS = QVV.ID)  " &
        " LEFT JOIN QUADRO_VAGAS_LOTACAO_RATEIO QVLR ON (QVLR.IDF_QUADRO_VAGAS_LOTACAO = QVL.ID)  " &
        " WHERE QVL.DT_FIM  IS NULL AND QVV.ID = " & parID_QV &
        " GROUP BY QVV.ID , QVL.DT_INICIO , QVL.DT_FIM"
    End Function
    ''' <summary>
    ''' Builds a select-list fragment, beginning with a comma and ending in AS QtVacancia. It holds
    ''' a correlated COUNT of HISTORICOAFASTAMENTO rows whose MotivoAfastamentointervalo has
    ''' inGeraVacancia = 'S', tied through FichaFinanceiraHeader (same matricula and contrato) to
    ''' the outer row's cargo. The outer query supplies cargo, lotação, organograma and nível as
    ''' column expressions in pAliasCdCargo, and pTipoFiltro 'Lotação' or 'Nível' decides which of
    ''' them are read and filtered. COALESCE turns a null into 0.
    ''' </summary>
    Public Function RetornaSqlQuantidadeVacancia(
            PDataRefIni As String,
            PDataRefFim As String,
            pAliasDtInicial As String,
            pAliasDtFinal As String,
            pAliasCdCargo As String,
            pTipoFiltro As String) As String

        RetornaSqlQuantidadeVacancia = ""

        Dim pSql, pWork As String
        Dim i As Short

        Dim pCdCargo As String = ""
        Dim pCdLotacao As String = ""
        Dim pCdOrganograma As String = ""
        Dim pCdNivel As String = ""

        'Retorna alias do cargo e local
        pWork = pAliasCdCargo
        ' Splits the ';' list in order: the first piece is the cargo; then, only under the
        ' matching filter, the lotação or the nível; then the organograma. Each piece needs a
        ' trailing ';'. 'cargo.cdcargo;LT.cdLotacao;LT.cdOrganograma;' with 'Lotação' fills cargo,
        ' lotação and organograma, while 'a;b' yields only 'a'.
        Do While InStr(pWork, ";") > 0
            i = InStr(pWork, ";")

            If pCdCargo = "" Then
                pCdCargo = Mid(pWork, 1, i - 1)
            ElseIf pCdLotacao = "" And pTipoFiltro = "Lotação" Then
                pCdLotacao = Mid(pWork, 1, i - 1)
            ElseIf pCdNivel = "" And pTipoFiltro = "Nível" Then
                pCdNivel = Mid(pWork, 1, i - 1)
            ElseIf pCdOrganograma = "" Then
                pCdOrganograma = Mid(pWork, 1, i - 1)
            End If

            ' Drops the piece just read and its ';'. With pWork = 'x;y;' and i = 2, Mid from
            ' position 3 for 2 characters leaves 'y;'.
            pWork = Mid(pWork, i + 1, Len6(pWork) - i)
        Loop

        pSql = " , COALESCE((SELECT COUNT(inGeraVacancia) " & _
               " "

        pSql = pSql & "    FROM   HISTORICOAFASTAMENTO HA " & _
                      "        INNER JOIN MotivoAfastamentointervalo MA ON HA.CdMotivoAfastamento = MA.cdAfastamento " & _
                      " INNER JOIN FichaFinanceiraHeader FFH ON (FFH.cdMatricula = HA.CdMatricula AND FFH.sqContrato = HA.SqContrato)"

        ' The Lotacao join is added only under 'Lotação', because only that filter refers to
        ' LOTACAO columns.
        If pTipoFiltro = "Lotação" Then
            pSql = pSql & "   Inner join Lotacao ON (LOTACAO.CDLOCAL = FFH.CDLOCALTRABALHO) "
        End If

        ' A non-blank pAliasDtInicial selects alias mode. The competence and the period bounds are
        ' then taken from outer-query expressions in pAliasDtInicial and pAliasDtFinal instead of
        ' from the PDataRefIni and PDataRefFim strings.
        If Trim(pAliasDtInicial) <> "" Then
            pSql = pSql & " WHERE inGeraVacancia = 'S' "
            pSql = pSql & "   AND FFH.cdCargo = " & pCdCargo
            pSql = pSql & "   AND FFH.dtcompetencia = " & pAliasDtInicial

            If pTipoFiltro = "Lotação" Then
                ' LIKE on the outer lotação code plus '%' matches that code and every code that
                ' starts with it, within the same organograma.
                pSql = pSql & " AND (LOTACAO.CDLOTACAO LIKE " & pCdLotacao & " + '%'"
                pSql = pSql & " AND LOTACAO.CDORGANOGRAMA =  " & pCdOrganograma & ")"
            ElseIf pTipoFiltro = "Nível" Then
                pSql = pSql & " AND FFH.NRNIVELCARGO = " & pCdNivel
            End If

            ' Keeps leaves that start inside the period, end inside it, have no end date at all,
            ' or started before the period start and end after it or never.
            pSql = pSql & "   and ((HA.dtInicioAfastamento BETWEEN " & pAliasDtInicial & " AND  " & pAliasDtFinal
            pSql = pSql & "         OR ((HA.dtFimAfastamento BETWEEN " & pAliasDtInicial & " AND " & pAliasDtFinal & ") "
            pSql = pSql & "          OR (HA.dtFimAfastamento IS NULL ))) "
            pSql = pSql & "               OR (HA.dtInicioAfastamento < " & pAliasDtInicial
            pSql = pSql & "                    AND (HA.dtFimAfastamento > " & pAliasDtInicial
            pSql = pSql & "                           OR HA.dtFimAfastamento IS NULL)))  "
        Else
            pSql = pSql & " WHERE inGeraVacancia = 'S'"
            pSql = pSql & "   AND FFH.cdCargo = " & pCdCargo

            If pTipoFiltro = "Lotação" Then
                pSql = pSql & " AND (LOTACAO.CDLOTACAO LIKE " & pCdLotacao & " + '%'"
                pSql = pSql & " AND LOTACAO.CDORGANOGRAMA =  " & pCdOrganograma & ")"
            ElseIf pTipoFiltro = "Nível" Then
                pSql = pSql & " AND FFH.NRNIVELCARGO = " & pCdNivel
            End If

            pSql = pSql & "   AND FFH.dtcompetencia =  #" & Format6(PDataRefIni, "MM/dd/YYYY", 0, 0) & "#"

            pSql = pSql & "   and ((HA.dtInicioAfastamento BETWEEN #" & Format6(PDataRefIni, "MM/dd/YYYY", 0, 0) & "# AND  #" & Format6(PDataRefFim, "MM/dd/YYYY", 0, 0) & "#"
            pSql = pSql & "         OR ((HA.dtFimAfastamento BETWEEN #" & Format6(PDataRefIni, "MM/dd/YYYY", 0, 0) & "# AND #" & Format6(PDataRefFim, "MM/dd/YYYY", 0, 0) & "#) "
            pSql = pSql & "          OR (HA.dtFimAfastamento IS NULL ))) "
            pSql = pSql & "               OR (HA.dtInicioAfastamento < #" & Format6(PDataRefIni, "MM/dd/YYYY", 0, 0) & "#"
            pSql = pSql & "                    AND (HA.dtFimAfastamento > #" & Format6(PDataRefIni, "MM/dd/YYYY", 0, 0) & "#"
            pSql = pSql & "                           OR HA.dtFimAfastamento IS NULL)))  "
        End If

        pSql = pSql & "  ), 0) AS QtVacancia "
        RetornaSqlQuantidadeVacancia = pSql
    End Function
    ''' <summary>
    ''' Builds the cargo-level consulta. For each cargo it returns the QUADRO_VAGAS row current at
    ''' parDataRef with its legal-act details, plus three computed columns: qtVagasOcupadas,
    ''' QtVacancia and QtMovtoFuncao.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasConsultaCargo(parID_Cargo As Integer,
                                                       parlstTpCargo As String,
                                                       parDataRef As String) As String
        Dim pSql As String

        ' RIGHT(CONVERT(CHAR(10), date, 103), 7) keeps the month/year tail of the dd/mm/yyyy text.
        ' The occupied count takes tpRegistro 0 rows for the cargo at that competence; COALESCE on
        ' dtRescisao makes an employee with no rescission count as still active.
        pSql = " SELECT  QVV.ID , RIGHT ( CONVERT ( CHAR ( 10 ) , QVV.DT_HISTORICO , 103 ) , 7 ) DT_HISTORICO ,  " &
               "  QVV.QT_VAGAS ,  " &
               "  MOVV.DtAnoDocumentoLegal ANODOCTOLEGAL ,  " &
               "  MOVV.nrDocumentoLegal NRDOCTOLEGAL ,  " &
               "  MOVV.DtInicioValidade INICIOVIGENCIA ,  " &
               "  Cargo.cdcargo,  " &
               "  Cargo.dscargo, " &
               "  LEFT ( E.DsTipoMovimentoAto , 30 ) DSTPMOVATO ,  " &
               "  LEFT ( D.DsTipoDocumentoLegal , 30 ) DSTPDOCTOLEGAL ,  " &
               "  TipoCargo.dsTipoCargo, " &
               "  COALESCE ( ( SELECT count ( FICHA.cdcargo ) as qtVagasOcupadas  " &
               "     FROM FichaFinanceiraHeader FICHA  " &
               "     INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FICHA.cdMatricula and FUN.sqContrato = FICHA.sqContrato)" &
               "     where FICHA.tpRegistro = 0 AND  " &
               "     FICHA.cdCargo = Cargo.cdcargo AND FICHA.dtcompetencia = #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "# " &
               "      AND COALESCE(FUN.dtRescisao,'12/31/2999') >= #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#) " &
               "     , 0 ) AS qtVagasOcupadas  "

        ' Called with empty date aliases, so the vacancy fragment uses literal bounds from
        ' parDataRef to the last day of its month. That end is built by RetornaUltimoDiaMes,
        ' formatted day-first, and reformatted inside. Only the cargo alias is given and
        ' pTipoFiltro is empty, so no lotação or nível filter applies.
        pSql = pSql & RetornaSqlQuantidadeVacancia(parDataRef,
                                                   Format6(RetornaUltimoDiaMes(CDate6(parDataRef)), "dd/mm/yyyy", 0, 0),
                                                   "",
                                                   "",
                                                   "Cargo.cdcargo;",
                                                   "")

        ' The movement count gets the same bounds and only the cargo column; with an empty
        ' pTipoFiltro no lotação or nível condition is added.
        pSql = pSql & RetornaSqlQuantidadeMovimentoFuncaoFichaFinanceiraHeader("cargo.cdcargo;", parDataRef, Format6(RetornaUltimoDiaMes(CDate6(parDataRef)), "dd/mm/yyyy", 0, 0), "")

        ' RetornaSqlinnerJoinQuadroVagas must follow FROM Cargo directly, because it defines QVV
        ' and MOVV, which the next LEFT JOINs and the select list refer to.
        pSql = pSql & _
               "  FROM Cargo  " & _
                      RetornaSqlinnerJoinQuadroVagas(parDataRef, "cargo.cdcargo") & _
               "  LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = MOVV.CdTipoDocumentoLegal  " & _
               "  LEFT JOIN AtoTipoMovimento E ON E.cdTipoMovimentoAto = MOVV.cdTipoMovimentoAto "
        ' parlstTpCargo goes verbatim inside IN (...), so it must already be a comma-separated
        ' list of type codes. When it is empty there is no type restriction, though the inner join
        ' still drops cargos without a TipoCargo row.
        If parlstTpCargo <> "" Then
            pSql = pSql & "  INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo and TipoCargo.cdTipoCargo in (" & parlstTpCargo & "))"
        Else
            pSql = pSql & "  INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo) "
        End If

        pSql = pSql & _
               "     WHERE " & _
               " QVV.DT_HISTORICO <= #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#"

        ' A parID_Cargo of 0 or less lists every cargo.
        If parID_Cargo > 0 Then
            pSql = pSql & " AND Cargo.ID = " & parID_Cargo
        End If

        pSql = pSql & " ORDER BY Cargo.cdcargo  "

        RetornaSQLQuadroVagasConsultaCargo = pSql
    End Function
    ''' <summary>
    ''' Lists one row per cargo and lotação rateio row whose LOTACAO window contains parDataRef.
    ''' Each row carries the rateio QT_VAGAS, the legal-act details and the three counts, each
    ''' restricted to that row's lotação LT.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasConsultaCargoLotacao(
                                            parID_Cargo As Integer,
                                            parID_Lotacao As Integer,
                                            parlstTpCargo As String,
                                            parDataRef As String) As String
        Dim pSql As String

        ' Besides the cargo and competence, the occupied count requires the employee's work place
        ' to map to a lotação whose code starts with LT.CDLOTACAO and that shares
        ' LT.CDORGANOGRAMA. So a lotação also counts staff placed under codes that extend its own.
        pSql = "  SELECT QVV.ID  " &
               "     ,RIGHT(CONVERT(CHAR(10), QVV.DT_HISTORICO, 103), 7) DT_HISTORICO  " &
               "     ,QVLR.QT_VAGAS  " &
               "     ,MOVV.DtAnoDocumentoLegal ANODOCTOLEGAL  " &
               "     ,MOVV.nrDocumentoLegal NRDOCTOLEGAL  " &
               "     ,MOVV.DtInicioValidade INICIOVIGENCIA  " &
               "     ,Cargo.cdcargo  " &
               "     ,Cargo.dscargo  " &
               "     ,LEFT(E.DsTipoMovimentoAto, 30) DSTPMOVATO  " &
               "     ,LEFT(D.DsTipoDocumentoLegal, 30) DSTPDOCTOLEGAL  " &
               "     ,TipoCargo.dsTipoCargo " &
               "     ,COALESCE((  " &
               "             SELECT count(FICHA.cdcargo) AS qtVagasOcupadas  " &
               "             FROM FichaFinanceiraHeader FICHA  " &
               "             INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FICHA.cdMatricula and FUN.sqContrato = FICHA.sqContrato)" &
               "             INNER JOIN LOTACAO ON (LOTACAO.CDLOCAL = FICHA.CDLOCALTRABALHO) " &
               "             WHERE FICHA.tpRegistro = 0  " &
               "                 AND FICHA.cdCargo = Cargo.cdcargo  " &
               "                 AND FICHA.dtcompetencia  = #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#" &
               "                 AND COALESCE(FUN.dtRescisao,'12/31/2999') >= #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#" &
               "                 AND (LOTACAO.CDLOTACAO LIKE LT.CDLOTACAO  + '%'" &
               "                 AND LOTACAO.CDORGANOGRAMA = LT.CDORGANOGRAMA)" &
               "             ), 0) AS qtVagasOcupadas " &
               "  ,lt.cdLotacao  " &
               "  ,lt.nmLotacao  "

        ' The alias list gives cargo, lotação and organograma in the order that
        ' RetornaSqlQuantidadeVacancia assigns them under 'Lotação'.
        pSql = pSql & RetornaSqlQuantidadeVacancia(parDataRef,
                                                   Format6(RetornaUltimoDiaMes(CDate6(parDataRef)), "dd/mm/yyyy", 0, 0),
                                                   "",
                                                   "",
                                                   "cargo.cdcargo;LT.cdLotacao;LT.cdOrganograma;",
                                                   "Lotação")

        pSql = pSql & RetornaSqlQuantidadeMovimentoFuncaoFichaFinanceiraHeader("cargo.cdcargo;LT.cdLotacao;LT.cdOrganograma;", parDataRef, Format6(RetornaUltimoDiaMes(CDate6(parDataRef)), "dd/mm/yyyy", 0, 0), "Lotação")

        ' Inner joins down to QVLR and LT mean a QUADRO_VAGAS row without lotação windows or
        ' rateio rows is not listed. The legal-act joins stay LEFT, so a missing act only leaves
        ' nulls.
        pSql = pSql &
               " FROM Cargo  " &
               " INNER JOIN QUADRO_VAGAS QVV ON (qvv.IDF_CARGO = cargo.id) " &
               " inner join QUADRO_VAGAS_LOTACAO QVL ON (QVL.IDF_QUADRO_VAGAS = QVV.ID) " &
               " inner join QUADRO_VAGAS_LOTACAO_RATEIO QVLR ON (QVLR.IDF_QUADRO_VAGAS_LOTACAO = QVL.ID) " &
               " inner join LOTACAO LT ON (LT.ID = QVLR.IDF_LOTACAO)  " &
               " LEFT JOIN MovimentoAtoLegalTabela MOVV ON MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB  " &
               " LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = MOVV.CdTipoDocumentoLegal  " &
               " LEFT JOIN AtoTipoMovimento E ON E.cdTipoMovimentoAto = MOVV.cdTipoMovimentoAto  "

        If parlstTpCargo <> "" Then
            pSql = pSql & "  INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo and TipoCargo.cdTipoCargo in (" & parlstTpCargo & "))"
        Else
            pSql = pSql & "  INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo) "
        End If

        ' Only lotações of glbcdOrganogramaPrincipal are listed, and the LOTACAO window must
        ' contain parDataRef, with an open DT_FIM treated as the far-future sentinel.
        pSql = pSql & " WHERE " &
               " LT.cdOrganograma = " & glbcdOrganogramaPrincipal &
               " AND (#" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN QVL.DT_INICIO AND COALESCE(QVL.DT_FIM, '12/30/2099'))"
        ' Zero or negative IDs switch off the lotação and cargo filters.
        If parID_Lotacao > 0 Then
            pSql = pSql & " and lt.id = " & parID_Lotacao
        End If

        If parID_Cargo > 0 Then
            pSql = pSql & " AND Cargo.ID = " & parID_Cargo
        End If

        pSql = pSql & " ORDER BY Cargo.cdcargo, lt.cdLotacao "


        RetornaSQLQuadroVagasConsultaCargoLotacao = pSql
    End Function
    ''' <summary>
    ''' Lists one row per cargo and NR_NIVEL rateio row whose NIVEL window contains parDataRef. Each
    ''' row carries the rateio QT_VAGAS with its CARGOSALARIOFAIXA level description and counts
    ''' limited to FICHA.NRNIVELCARGO equal to that level.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasConsultaCargoNivel(
                                            parID_Cargo As Int16,
                                            parID_Nivel As Int16,
                                            parlstTpCargo As String,
                                            parDataRef As String) As String
        Dim pSql As String

        ' DISTINCT collapses duplicate rows that the CARGOSALARIOFAIXA join produces when several
        ' of its rows share the same cargo and level.
        pSql = "SELECT DISTINCT QVV.ID  " &
               "     ,RIGHT(CONVERT(CHAR(10), QVV.DT_HISTORICO, 103), 7) DT_HISTORICO  " &
               "     ,QVNR.QT_VAGAS  " &
               "     ,MOVV.DtAnoDocumentoLegal ANODOCTOLEGAL  " &
               "     ,MOVV.nrDocumentoLegal NRDOCTOLEGAL  " &
               "     ,MOVV.DtInicioValidade INICIOVIGENCIA  " &
               "     ,Cargo.cdcargo  " &
               "     ,Cargo.dscargo  " &
               "     ,TipoCargo.dsTipoCargo " &
               "     ,LEFT(E.DsTipoMovimentoAto, 30) DSTPMOVATO  " &
               "     ,LEFT(D.DsTipoDocumentoLegal, 30) DSTPDOCTOLEGAL  " &
               "     ,COALESCE((  " &
               "             SELECT count(FICHA.cdcargo) AS qtVagasOcupadas  " &
               "             FROM FichaFinanceiraHeader FICHA  " &
               "             INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FICHA.cdMatricula and FUN.sqContrato = FICHA.sqContrato)" &
               "             WHERE FICHA.tpRegistro = 0  " &
               "                 AND FICHA.cdCargo = Cargo.cdcargo  " &
               "                 AND FICHA.dtcompetencia = #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#" &
               "                 AND FICHA.NRNIVELCARGO =  QVNR.NR_NIVEL" &
               "                 AND coalesce(FUN.dtrescisao,'12/31/2999') >= #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#" &
               "             ), 0) AS qtVagasOcupadas " &
               "  ,CSF.nrNivelCargo  " &
               "  ,CSF.dsNivelCargo  "

        ' With 'Nível', the second piece, QVNR.NR_NIVEL, becomes the level expression; no lotação
        ' or organograma is passed.
        pSql = pSql & RetornaSqlQuantidadeVacancia(parDataRef,
                                                   Format6(RetornaUltimoDiaMes(CDate6(parDataRef)), "dd/mm/yyyy", 0, 0),
                                                   "",
                                                   "",
                                                   "Cargo.cdcargo;QVNR.NR_NIVEL;",
                                                   "Nível")

        pSql = pSql & RetornaSqlQuantidadeMovimentoFuncaoFichaFinanceiraHeader("cargo.cdcargo;QVNR.NR_NIVEL;", parDataRef, Format6(RetornaUltimoDiaMes(CDate6(parDataRef)), "dd/mm/yyyy", 0, 0), "Nível")

        ' The inner join with CARGOSALARIOFAIXA drops rateio levels that have no faixa row for the
        ' cargo.
        pSql = pSql &
               " FROM Cargo  " &
               " INNER JOIN QUADRO_VAGAS QVV ON (qvv.IDF_CARGO = cargo.id) " &
               " inner join QUADRO_VAGAS_NIVEL QVN ON (QVN.IDF_QUADRO_VAGAS = QVV.ID) " &
               " inner join QUADRO_VAGAS_NIVEL_RATEIO QVNR ON (QVNR.IDF_QUADRO_VAGAS_NIVEL = QVN.ID) " &
               " inner join CARGOSALARIOFAIXA CSF ON (CSF.NRNIVELCARGO = QVNR.NR_NIVEL AND CSF.CDCARGO = CARGO.CDCARGO)  " &
               " LEFT JOIN MovimentoAtoLegalTabela MOVV ON MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB  " &
               " LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = MOVV.CdTipoDocumentoLegal  " &
               " LEFT JOIN AtoTipoMovimento E ON E.cdTipoMovimentoAto = MOVV.cdTipoMovimentoAto  "

        If parlstTpCargo <> "" Then
            pSql = pSql & "  INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo and TipoCargo.cdTipoCargo in (" & parlstTpCargo & "))"
        Else
            pSql = pSql & "  INNER JOIN TipoCargo ON (Cargo.tpCargo = TipoCargo.cdTipoCargo) "
        End If

        pSql = pSql & " WHERE (#" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN QVN.DT_INICIO AND COALESCE(QVN.DT_FIM, '12/30/2099'))"

        ' parID_Nivel is compared with the level number CSF.NRNIVELCARGO, not with a row ID; 0 or
        ' less means every level.
        If parID_Nivel > 0 Then
            pSql = pSql & " and CSF.NRNIVELCARGO = " & parID_Nivel
        End If

        If parID_Cargo > 0 Then
            pSql = pSql & " AND Cargo.ID = " & parID_Cargo
        End If

        pSql = pSql & " ORDER BY CDCARGO, nrNivelCargo"

        RetornaSQLQuadroVagasConsultaCargoNivel = pSql
    End Function
    ''' <summary>
    ''' Returns True when at least one CARGO, QUADRO_VAGAS and QUADRO_VAGAS_LOTACAO chain exists.
    ''' Filters apply in priority order: the cargo ID if positive, else the QUADRO_VAGAS ID if
    ''' positive, else LOTACAO windows starting on or before parDataRef. When all three are empty
    ''' there is no WHERE, and any window at all gives True.
    ''' </summary>
    Public Function ValidaSeExisteQuadroVagasLotacao(parID_Cargo As Integer,
                                                     parID_QV As Integer,
                                                     parDataRef As String) As Boolean
        Dim pSql As String
        Dim pRsWork As DAORecordset

        pSql = "select * from CARGO CG"
        ValidaSeExisteQuadroVagasLotacao = False
        pSql = pSql & " inner join QUADRO_VAGAS QV ON (IDF_CARGO = CG.ID)"
        pSql = pSql & " inner join QUADRO_VAGAS_LOTACAO QVL ON (QVL.IDF_QUADRO_VAGAS = QV.ID)"
        If parID_Cargo > 0 Then
            pSql = pSql & " Where cg.id = " & parID_Cargo
        ElseIf parID_QV > 0 Then
            pSql = pSql & " Where QV.id = " & parID_QV
        Else
            If Trim(parDataRef) <> "" Then
                pSql = pSql & " Where QVL.DT_INICIO <= #" & Format6(parDataRef, "mm/dd/yyyy", 0, 0) & "#"
            End If
        End If
        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma,
                              pRsWork) Then
            Exit Function
        End If
        If Not pRsWork.EOF Then
            ValidaSeExisteQuadroVagasLotacao = True
        End If
        pRsWork.Close()
    End Function
    ''' <summary>
    ''' Nível variant without a date branch: it filters by the cargo ID when that is positive,
    ''' otherwise by the QUADRO_VAGAS ID as given, including 0 or a negative value.
    ''' </summary>
    Public Function ValidaSeExisteQuadroVagasNivel(parID_Cargo As Integer, parID_QV As Integer) As Boolean
        Dim pSql As String
        Dim pRsWork As DAORecordset

        pSql = "select * from CARGO CG"
        ValidaSeExisteQuadroVagasNivel = False
        pSql = pSql & " inner join QUADRO_VAGAS QV ON (IDF_CARGO = CG.ID)"
        pSql = pSql & " inner join QUADRO_VAGAS_NIVEL QVN ON (QVN.IDF_QUADRO_VAGAS = QV.ID)"
        If parID_Cargo > 0 Then
            pSql = pSql & " Where cg.id = " & parID_Cargo
        Else
            pSql = pSql & " Where QV.id = " & parID_QV
        End If
        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma,
                              pRsWork) Then
            Exit Function
        End If
        If Not pRsWork.EOF Then
            ValidaSeExisteQuadroVagasNivel = True
        End If
        pRsWork.Close()
    End Function
    ''' <summary>
    ''' Returns True when the cargo ID has a NIVEL_RATEIO row for parNrNivel in any of its NIVEL
    ''' windows, whatever the window dates.
    ''' </summary>
    Public Function ValidaSeExisteQuadroVagasNivelRateio(parID_Cargo As Integer, parNrNivel As Integer) As Boolean
        Dim pSql As String
        Dim pRsWork As DAORecordset

        pSql = "select * from CARGO CG"
        ValidaSeExisteQuadroVagasNivelRateio = False
        pSql = pSql & " inner join QUADRO_VAGAS QV ON (IDF_CARGO = CG.ID)"
        pSql = pSql & " inner join QUADRO_VAGAS_NIVEL QVN ON (QVN.IDF_QUADRO_VAGAS = QV.ID)"
        pSql = pSql & " inner join QUADRO_VAGAS_NIVEL_RATEIO QVNR ON (QVNR.IDF_QUADRO_VAGAS_NIVEL = QVN.ID)"
        pSql = pSql & " Where cg.id = " & parID_Cargo
        pSql = pSql & " AND QVNR.NR_NIVEL = " & parNrNivel
        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma,
                              pRsWork) Then
            Exit Function
        End If
        If Not pRsWork.EOF Then
            ValidaSeExisteQuadroVagasNivelRateio = True
        End If
        pRsWork.Close()
    End Function
    ''' <summary>
    ''' Dispatches on supVerificaErro's result: 1 retries the failing statement through Resume, 2
    ''' calls supLimpaForm with Nothing, and any other value does nothing.
    ''' </summary>
    Private Sub subTrataErro()
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Nothing)
        End Select
    End Sub
    ''' <summary>
    ''' Lotação counterpart of RetornaSqlVagasNivel: rateio rows with their LOTACAO row, for the
    ''' cargo code, whose LOTACAO window contains PDataRef.
    ''' </summary>
    Public Function RetornaSqlVagasLotacao(ParCargo As Short, PDataRef As String) As String
        RetornaSqlVagasLotacao =
            " SELECT * FROM   QUADRO_VAGAS_LOTACAO_RATEIO QR" &
            "       INNER JOIN QUADRO_VAGAS_LOTACAO QL" &
            "                ON QL.ID = QR.IDF_QUADRO_VAGAS_LOTACAO" &
            "      INNER JOIN LOTACAO LT" &
            "               ON LT.ID = QR.IDF_LOTACAO" &
            "       INNER JOIN QUADRO_VAGAS QV" &
            "               ON QV.ID = QL.IDF_QUADRO_VAGAS" &
            "       INNER JOIN  CARGO C" &
            "               ON C.ID = QV.IDF_CARGO" &
            " WHERE  #" & Format6(PDataRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN QL.DT_INICIO AND COALESCE(QL.DT_FIM, '12/30/2099')" &
            "       AND C.CdCargo = " & CType(ParCargo, String)
    End Function
    ''' <summary>
    ''' Writes one QUADRO_VAGAS row. A positive parID updates that row in place with all four
    ''' columns; otherwise a new row is inserted. It returns supExecutaSQL's result, not the new
    ''' row's ID.
    ''' </summary>
    Public Function GravaQuadroVagas(parID As Integer,
                             parIDF_CARGO As Integer,
                             parDT_HISTORICO As Date,
                             parQT_VAGAS As Short,
                             parIDF_MOV_ATO_LEGAL_TAB As Integer) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS SET "
            sSQL = sSQL & "IDF_CARGO = " & parIDF_CARGO & ", "
            ' Lookups by competence, such as RetornaSQLQuadroVagasPorCompetencia, compare
            ' DT_HISTORICO with day 1 of the month, so a row stored on another day is not found by
            ' them.
            sSQL = sSQL & "DT_HISTORICO = #" & Format6(parDT_HISTORICO, "mm/dd/yyyy", 0, 0) & "#, "
            sSQL = sSQL & "QT_VAGAS = " & CType(parQT_VAGAS, String) & ", "
            sSQL = sSQL & "IDF_MOV_ATO_LEGAL_TAB = " & parIDF_MOV_ATO_LEGAL_TAB
            sSQL = sSQL & " WHERE ID = " & parID
        Else
            sSQL = "INSERT INTO QUADRO_VAGAS "
            sSQL = sSQL & " (IDF_CARGO, DT_HISTORICO, QT_VAGAS, IDF_MOV_ATO_LEGAL_TAB) VALUES ("
            sSQL = sSQL & parIDF_CARGO & ", #" & Format6(parDT_HISTORICO, "mm/dd/yyyy", 0, 0) & "#, " & CType(parQT_VAGAS, String) & ", " & parIDF_MOV_ATO_LEGAL_TAB & ")"
        End If

        GravaQuadroVagas = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Deletes one QUADRO_VAGAS row by ID and returns supExecutaSQL's result.
    ''' </summary>
    Public Function ExcluiQuadroVagas(parID As Integer) As Boolean
        ExcluiQuadroVagas = supExecutaSQL("DELETE FROM QUADRO_VAGAS WHERE ID = " & parID, 512, glbDatabaseEmpresaODBC)
    End Function
    ''' <summary>
    ''' Deletes every QUADRO_VAGAS row of one cargo ID in a single statement.
    ''' </summary>
    Public Function ExcluiTodosQuadroVagas(parID_Cargo As Integer) As Boolean
        ExcluiTodosQuadroVagas = supExecutaSQL("DELETE FROM QUADRO_VAGAS WHERE IDF_CARGO = " & parID_Cargo, 512, glbDatabaseEmpresaODBC)
    End Function
    ''' <summary>
    ''' Lists a cargo's QUADRO_VAGAS history, oldest first, with legal-act details. DIFERENCA is
    ''' this row's QT_VAGAS minus that of the nearest earlier row: 12 after 10 gives 2, and 8 after
    ''' 10 gives -2. The oldest row has no earlier row, so the subtraction is null and COALESCE
    ''' makes it 0.
    ''' </summary>
    Public Function RetornaSQLQuadroVagas(parID_Cargo As Integer) As String

        RetornaSQLQuadroVagas =
        "SELECT A.ID, " &
        "        A.IDF_CARGO, " &
        "        A.DT_HISTORICO, " &
        "        A.QT_VAGAS, " &
        "        COALESCE(A.QT_VAGAS - (SELECT TOP 1 QT_VAGAS  " &
        "                                 FROM QUADRO_VAGAS  " &
        "                                WHERE IDF_CARGO = A.IDF_CARGO " &
        "                                  AND DT_HISTORICO < A.DT_HISTORICO " &
        "                                ORDER BY DT_HISTORICO DESC), 0) DIFERENCA, " &
        "        A.IDF_MOV_ATO_LEGAL_TAB, " &
        "        C.DtAnoDocumentoLegal ANODOCTOLEGAL, " &
        "        C.nrDocumentoLegal NRDOCTOLEGAL, " &
        "        C.DtInicioValidade INICIOVIGENCIA, " &
        "        E.DsTipoMovimentoAto DSTPMOVATO, " &
        "        D.DsTipoDocumentoLegal DSTPDOCTOLEGAL, " &
        "        C.cdTipoMovimentoAto CDTPMOVTOLEGAL, " &
        "        D.cdTipoDocumentoLegal CDTPDOCTOLEGAL, " &
        "        C.SqMovimento SQMOVIMENTO " &
        "   FROM QUADRO_VAGAS A " &
        "  INNER JOIN CARGO B ON B.ID = A.IDF_CARGO " &
        "   LEFT JOIN MovimentoAtoLegalTabela C ON C.ID = A.IDF_MOV_ATO_LEGAL_TAB " &
        "   LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = C.CdTipoDocumentoLegal " &
        "   LEFT JOIN AtoTipoMovimento E ON E.cdTipoMovimentoAto = C.cdTipoMovimentoAto " &
        "  WHERE B.ID = " & parID_Cargo &
        "  ORDER BY B.cdCargo, A.DT_HISTORICO "
    End Function
    ''' <summary>
    ''' Display form of the same history: dates are cut to month/year text and the type descriptions
    ''' to 30 characters.
    ''' </summary>
    Public Function RetornaSQLConsultaQuadroVagas(parID_Cargo As Integer) As String

        RetornaSQLConsultaQuadroVagas =
        "SELECT A.ID, " &
        "        RIGHT(CONVERT(CHAR(10),A.DT_HISTORICO,103),7) DT_HISTORICO, " &
        "        A.QT_VAGAS, " &
        "        C.DtAnoDocumentoLegal ANODOCTOLEGAL, " &
        "        C.nrDocumentoLegal NRDOCTOLEGAL, " &
        "        C.DtInicioValidade INICIOVIGENCIA, " &
        "        LEFT(E.DsTipoMovimentoAto, 30) DSTPMOVATO, " &
        "        LEFT(D.DsTipoDocumentoLegal, 30) DSTPDOCTOLEGAL " &
        "   FROM QUADRO_VAGAS A " &
        "  INNER JOIN Cargo B ON B.ID = A.IDF_CARGO " &
        "   LEFT JOIN MovimentoAtoLegalTabela C ON C.ID = A.IDF_MOV_ATO_LEGAL_TAB " &
        "   LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = C.CdTipoDocumentoLegal " &
        "   LEFT JOIN AtoTipoMovimento E ON E.cdTipoMovimentoAto = C.cdTipoMovimentoAto " &
        "  WHERE B.ID = " & parID_Cargo &
        "  ORDER BY A.DT_HISTORICO"

    End Function
    ''' <summary>
    ''' Finds the QUADRO_VAGAS row of ID_Cargo dated on day 1 of the competence in parCompet. The
    ''' competence is rebuilt as a date: slashes are removed, Format6 with '00/0000' restores a
    ''' two-digit month (a five-digit value gains a leading zero), '01/' supplies the day, CDate6
    ''' parses the result and Format6 emits it month first.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasPorCompetencia(parCompet As String) As String

        RetornaSQLQuadroVagasPorCompetencia =
        "SELECT A.ID, A.QT_VAGAS" &
        "   FROM QUADRO_VAGAS A " &
        "  WHERE A.IDF_CARGO = " & ID_Cargo &
          "    AND A.DT_HISTORICO = #" & Format6(CDate6("01/" & Format6(Replace(parCompet, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#" &
        "  ORDER BY A.DT_HISTORICO"

    End Function
    ''' <summary>
    ''' Returns the sum of two counts for the function code: MovimentoFuncao rows placing other
    ''' employees into it, plus employees already holding it who also have such a movement. For
    ''' example, 3 from the first query and 2 from the second give 5. If the second query cannot be
    ''' opened, the first count is returned alone.
    ''' </summary>
    Public Function RetornaQuantidadeMovimentoFuncao(pcdCargo As Integer, PDataRefDe As String, PDataRefAte As String, PTabelaWork As String, Optional pcdMatricula As Integer = 0, Optional psqContrato As Short = 0) As Integer

        Dim pSql As String

        RetornaQuantidadeMovimentoFuncao = 0

        ' A blank PTabelaWork means the plain Funcionario table; any other table name adds a
        ' restriction to both queries.
        If Trim(PTabelaWork) = "" Then
            PTabelaWork = "Funcionario"
        End If
        pSql = "Select count(cdFuncao) as OcupadasMovimento"

        pSql = pSql & " from MovimentoFuncao,Lotacao, Funcionario, situacaocontrato "
        pSql = pSql & " where MovimentoFuncao.cdFuncao = " & pcdCargo
        pSql = pSql & " and MovimentoFuncao.cdLocal = Lotacao.cdlocal"
        pSql = pSql & " and Lotacao.cdOrganograma = " & CType(glbcdOrganogramaPrincipal, String)
        pSql = pSql & " AND (movimentofuncao.cdSituacaoContrato = SituacaoContrato.cdsituacaoContrato AND SituacaoContrato.inSubstitui = 0)"
        ' The movement must cover PDataRefDe or the day before one month later. With PDataRefDe on
        ' day 1 of a 30-day month the second point is day 30, so a movement covering either the
        ' first or the last day of that month counts.
        pSql = pSql & " and (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim"
        pSql = pSql & " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)"
        pSql = pSql & " and (movimentoFuncao.cdMatricula = Funcionario.cdMatricula"
        pSql = pSql & " and movimentoFuncao.sqContrato = Funcionario.sqContrato)"
        ' Counts only employees whose own cdlocal or cdCargo differs from the movement, so a
        ' movement that repeats the employee's current placement is skipped.
        pSql = pSql & " and (movimentoFuncao.cdlocal <> Funcionario.cdlocal"
        pSql = pSql & " or movimentoFuncao.cdFuncao <> Funcionario.cdCargo)"

        pSql = pSql & " and (Funcionario.dtRescisao is null or Funcionario.dtRescisao >=#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)"

        pSql = pSql & " AND ( Funcionario.DTADMISSAO <= #" & Format6(PDataRefAte, "mm/dd/yyyy", 0, 0) & "#)"

        ' Excludes one matricula and contrato pair, but only when both values are positive.
        If pcdMatricula > 0 And psqContrato > 0 Then
            pSql = pSql & " and not (movimentoFuncao.cdMatricula = " & pcdMatricula
            pSql = pSql & " and movimentoFuncao.sqContrato = " & psqContrato & ")"
        End If

        ' The first query text is passed to subTabWorkFuncionarioSubstituicao, and its returned
        ' text replaces pSql.
        If PTabelaWork <> "Funcionario" Then
            pSql = subTabWorkFuncionarioSubstituicao(PTabelaWork, pSql)
        End If

        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If
        If Not snpWork.EOF Then
            ' IsNumeric6 guards the addition; a non-numeric value adds nothing.
            If IsNumeric6(snpWork("OcupadasMovimento").Value) Then
                RetornaQuantidadeMovimentoFuncao = RetornaQuantidadeMovimentoFuncao + snpWork("OcupadasMovimento").Value
            End If
        End If
        snpWork.Close()

        ' Second query: employees holding cargo pcdCargo in the main organograma, active within
        ' the dates, with inSituacaoFuncional 0, that also have a MovimentoFuncao to the same
        ' function covering one of the two reference days.
        pSql = "Select count(cdCargo) as OcupadasCargoFuncionario from Funcionario, Lotacao"
        pSql = pSql & " where Funcionario.cdCargo = " & pcdCargo
        pSql = pSql & " and Funcionario.cdLocal = Lotacao.cdlocal"
        pSql = pSql & " and Lotacao.cdOrganograma = " & CType(glbcdOrganogramaPrincipal, String)

        pSql = pSql & " and (Funcionario.dtRescisao is null or Funcionario.dtRescisao >=#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)"

        pSql = pSql & " AND ( Funcionario.DTADMISSAO <= #" & Format6(PDataRefAte, "mm/dd/yyyy", 0, 0) & "#)"
        pSql = pSql & " and Funcionario.inSituacaoFuncional in(0"
        pSql = pSql & ")"

        pSql = pSql & "and EXISTS(Select cdmatricula, sqcontrato from MovimentoFuncao"
        pSql = pSql & " where (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim"
        pSql = pSql & " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)"
        pSql = pSql & " and (movimentoFuncao.cdMatricula = Funcionario.cdMatricula"
        pSql = pSql & " and movimentoFuncao.sqContrato = Funcionario.sqContrato"
        pSql = pSql & " and MovimentoFuncao.cdFuncao = " & pcdCargo & "))"

        ' Here the work table is only required to contain the employee's matricula and contrato.
        If PTabelaWork <> "Funcionario" Then
            pSql = pSql & " and " & " EXISTS(" & " SELECT cdmatricula, sqcontrato FROM " & PTabelaWork
            pSql = pSql & " WHERE " & PTabelaWork & ".cdMatricula = funcionario.cdMatricula"
            pSql = pSql & "   and " & PTabelaWork & ".sqcontrato = funcionario.sqcontrato)"
        End If

        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If
        If Not snpWork.EOF Then
            If IsNumeric6(snpWork("OcupadasCargoFuncionario").Value) Then
                RetornaQuantidadeMovimentoFuncao = RetornaQuantidadeMovimentoFuncao + snpWork("OcupadasCargoFuncionario").Value
            End If
        End If
        snpWork.Close()

    End Function
    ''' <summary>
    ''' Counts tpRegistro 1 FichaFinanceiraHeader rows for the cargo at the PDataRefDe competence
    ''' whose tpRegistro 0 row for the same matricula, contrato and competence carries a different
    ''' cargo. The row must also have a MovimentoFuncao to that cargo with a non-substituting
    ''' situação, covering the first or the last-day reference point. It returns 0 on no row or when
    ''' the recordset cannot be opened.
    ''' </summary>
    Public Function RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeader(pcdCargo As Integer, PDataRefDe As String, PDataRefAte As String) As Integer

        Dim pSql As String

        pSql = "  SELECT count(cdFuncao) as OcupadasMovimento "
        RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeader = 0

        ' The self-join aliased FichaTPRegistro0 is what lets the statement compare the two record
        ' types for the same person and competence.
        If Not supCreateRecordset(pSql & "   FROM FichaFinanceiraHeader FICHA   " & _
                              "   Inner Join MovimentoFuncao on (MovimentoFuncao.CdFuncao = FICHA.cdcargo and ficha.cdMatricula = MovimentoFuncao.cdmatricula and Movimentofuncao.SqContrato = FICHA.sqContrato)   " & _
                              "   Inner Join SituacaoContrato on (SituacaoContrato.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato AND SituacaoContrato.INSUBSTITUI = 0) " & _
                              "   Inner Join FichaFinanceiraHeader FichaTPRegistro0 ON (FichaTPRegistro0.cdMatricula = FICHA.cdMatricula AND FichaTPRegistro0.SqContrato = FICHA.sqContrato" & _
                              "                                    AND FichaTPRegistro0.dtCompetencia = FICHA.dtCompetencia" & _
                              "                                    AND FichaTPRegistro0.tpRegistro = 0)" & _
                              "   where (FICHA.tpRegistro = 1  " & _
                              "     AND FICHA.cdCargo = " & pcdCargo & _
                              "  AND FICHA.cdCargo <> FichaTPRegistro0.CdCargo" & _
                              "  AND FICHA.dtcompetencia =#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)" & _
                              " and (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim" & _
                              " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)", 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            If IsNumeric6(snpWork("OcupadasMovimento").Value) Then
                RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeader = snpWork("OcupadasMovimento").Value
            End If
        End If
        snpWork.Close()

    End Function
    ''' <summary>
    ''' Select-list fragment form of that count, correlated to the outer row through the cargo
    ''' expression and named QtMovtoFuncao, 0 when null. The alias list is split exactly as in
    ''' RetornaSqlQuantidadeVacancia, and 'Lotação' or 'Nível' adds the same prefix-lotação or level
    ''' filter.
    ''' </summary>
    Public Function RetornaSqlQuantidadeMovimentoFuncaoFichaFinanceiraHeader(pAliasCargo As String, PDataRefDe As String, PDataRefAte As String,
                                                                             pTipoFiltro As String) As String
        RetornaSqlQuantidadeMovimentoFuncaoFichaFinanceiraHeader = ""

        Dim pSql, pWork As String
        Dim i As Short

        Dim pCdCargo As String = ""
        Dim pCdLotacao As String = ""
        Dim pCdOrganograma As String = ""
        Dim pCdNivel As String = ""

        'Retorna alias do cargo e local
        pWork = pAliasCargo
        Do While InStr(pWork, ";") > 0
            i = InStr(pWork, ";")

            If pCdCargo = "" Then
                pCdCargo = Mid(pWork, 1, i - 1)
            ElseIf pCdLotacao = "" And pTipoFiltro = "Lotação" Then
                pCdLotacao = Mid(pWork, 1, i - 1)
            ElseIf pCdNivel = "" And pTipoFiltro = "Nível" Then
                pCdNivel = Mid(pWork, 1, i - 1)
            ElseIf pCdOrganograma = "" Then
                pCdOrganograma = Mid(pWork, 1, i - 1)
            End If

            pWork = Mid(pWork, i + 1, Len6(pWork) - i)
        Loop

        pSql = " , COALESCE((SELECT count(cdFuncao) as OcupadasMovimento "
        pSql = pSql & "   FROM FichaFinanceiraHeader FICHA   " & _
                              "   Inner Join MovimentoFuncao on (MovimentoFuncao.CdFuncao = FICHA.cdcargo and ficha.cdMatricula = MovimentoFuncao.cdmatricula and Movimentofuncao.SqContrato = FICHA.sqContrato)   " & _
                              "   Inner Join SituacaoContrato on (SituacaoContrato.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato AND SituacaoContrato.INSUBSTITUI = 0) " & _
                              "   Inner Join FichaFinanceiraHeader FichaTPRegistro0 ON (FichaTPRegistro0.cdMatricula = FICHA.cdMatricula AND FichaTPRegistro0.SqContrato = FICHA.sqContrato" & _
                              "                                    AND FichaTPRegistro0.dtCompetencia = FICHA.dtCompetencia" & _
                              "                                    AND FichaTPRegistro0.tpRegistro = 0)"

        ' The Lotacao join is added before WHERE, while its filter is appended after the date
        ' test; both are keyed on the same 'Lotação' text, so they must change together.
        If pTipoFiltro = "Lotação" Then
            pSql = pSql & "   Inner join Lotacao ON (LOTACAO.CDLOCAL = ficha.CDLOCALTRABALHO) "
        End If

        pSql = pSql & "   where (FICHA.tpRegistro = 1  "
        pSql = pSql & "     AND FICHA.cdCargo = " & pCdCargo

        pSql = pSql & "  AND FICHA.cdCargo <> FichaTPRegistro0.CdCargo"
        pSql = pSql & "  AND FICHA.dtcompetencia =#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)"

        pSql = pSql & " and (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim"
        pSql = pSql & " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)"

        If pTipoFiltro = "Lotação" Then
            pSql = pSql & " AND (LOTACAO.CDLOTACAO LIKE " & pCdLotacao & " + '%'"
            pSql = pSql & " AND LOTACAO.CDORGANOGRAMA =  " & pCdOrganograma & ")"
        ElseIf pTipoFiltro = "Nível" Then
            pSql = pSql & "                 AND FICHA.NRNIVELCARGO = " & pCdNivel
        End If

        pSql = pSql & " ), 0) AS QtMovtoFuncao"

        RetornaSqlQuantidadeMovimentoFuncaoFichaFinanceiraHeader = pSql
    End Function
    ''' <summary>
    ''' Runs the same count as RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeader, but reads the
    ''' value through Val instead of an IsNumeric6 check, into its own recordset variable.
    ''' </summary>
    Public Function RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeaderRelSintetico(pcdCargo As Integer, PDataRefDe As String, PDataRefAte As String) As Integer

        Dim pRsWork As DAORecordset

        RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeaderRelSintetico = 0

        If Not supCreateRecordset("SELECT count(cdFuncao) as OcupadasMovimento " & _
                              "   FROM FichaFinanceiraHeader FICHA   " & _
                              "   Inner Join MovimentoFuncao on (MovimentoFuncao.CdFuncao = FICHA.cdcargo and ficha.cdMatricula = MovimentoFuncao.cdmatricula and Movimentofuncao.SqContrato = FICHA.sqContrato)   " & _
                              "   Inner Join SituacaoContrato on (SituacaoContrato.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato AND SituacaoContrato.INSUBSTITUI = 0) " & _
                              "   Inner Join FichaFinanceiraHeader FichaTPRegistro0 ON (FichaTPRegistro0.cdMatricula = FICHA.cdMatricula AND FichaTPRegistro0.SqContrato = FICHA.sqContrato" & _
                              "                                    AND FichaTPRegistro0.dtCompetencia = FICHA.dtCompetencia" & _
                              "                                    AND FichaTPRegistro0.tpRegistro = 0)" & _
                              "   where (FICHA.tpRegistro = 1  " & _
                              "     AND FICHA.cdCargo = " & pcdCargo & _
                              "  AND FICHA.cdCargo <> FichaTPRegistro0.CdCargo" & _
                              "  AND FICHA.dtcompetencia =#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)" & _
                              " and (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim" & _
                              " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)", 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, pRsWork) Then
            Exit Function
        End If

        If Not pRsWork.EOF Then
            RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeaderRelSintetico = Val(pRsWork("OcupadasMovimento").Value)
        Else
            RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeaderRelSintetico = 0
        End If

        pRsWork.Close()
    End Function
    ''' <summary>
    ''' Select-list fragment form of the first query of RetornaQuantidadeMovimentoFuncao. It is
    ''' correlated through pAliasCargo, has no work-table or exclusion options, and is named
    ''' QtMovtoFuncaoParte1, 0 when null.
    ''' </summary>
    Public Function RetornaSqlQuantidadeMovimentoFuncaoParte1(pAliasCargo As String, PDataRefDe As String, PDataRefAte As String) As String
        RetornaSqlQuantidadeMovimentoFuncaoParte1 = " , COALESCE((Select count(cdFuncao) as OcupadasMovimento" & _
                       " from MovimentoFuncao,Lotacao, Funcionario, situacaocontrato " & _
                       " where MovimentoFuncao.cdFuncao = " & pAliasCargo & _
                       " and MovimentoFuncao.cdLocal = Lotacao.cdlocal" & _
                       " and Lotacao.cdOrganograma = " & CType(glbcdOrganogramaPrincipal, String) & _
                       " AND (movimentofuncao.cdSituacaoContrato = SituacaoContrato.cdsituacaoContrato AND SituacaoContrato.inSubstitui = 0)" & _
                       " and (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim" & _
                       " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)" & _
                       " and (movimentoFuncao.cdMatricula = Funcionario.cdMatricula" & _
                       " and movimentoFuncao.sqContrato = Funcionario.sqContrato)" & _
                       " and (movimentoFuncao.cdlocal <> Funcionario.cdlocal" & _
                       " or movimentoFuncao.cdFuncao <> Funcionario.cdCargo)" & _
                       " and (Funcionario.dtRescisao is null or Funcionario.dtRescisao >=#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)" & _
                       " AND ( Funcionario.DTADMISSAO <= #" & Format6(PDataRefAte, "mm/dd/yyyy", 0, 0) & "#)" & _
                       " ), 0) AS QtMovtoFuncaoParte1"
    End Function
    ''' <summary>
    ''' Select-list fragment form of the second query of RetornaQuantidadeMovimentoFuncao,
    ''' correlated through pAliasCargo and named QtMovtoFuncaoParte2, 0 when null.
    ''' </summary>
    Public Function RetornaSqlQuantidadeMovimentoFuncaoParte2(pAliasCargo As String, PDataRefDe As String, PDataRefAte As String, pinSituacaoFuncional As String) As String
        Dim pSql As String
        pSql = " , COALESCE((Select count(cdCargo) as OcupadasCargoFuncionario from Funcionario, Lotacao"
        pSql = pSql & " where Funcionario.cdCargo = " & pAliasCargo
        pSql = pSql & " and Funcionario.cdLocal = Lotacao.cdlocal"
        pSql = pSql & " and Lotacao.cdOrganograma = " & CType(glbcdOrganogramaPrincipal, String)

        pSql = pSql & " and (Funcionario.dtRescisao is null or Funcionario.dtRescisao >=#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "#)"

        pSql = pSql & " AND ( Funcionario.DTADMISSAO <= #" & Format6(PDataRefAte, "mm/dd/yyyy", 0, 0) & "#)"
        ' pinSituacaoFuncional is appended right after 'in(0', so it must begin with a comma:
        ' ',2,3' yields in(0,2,3), and a blank value leaves in(0).
        pSql = pSql & " and Funcionario.inSituacaoFuncional in(0"
        If Trim(pinSituacaoFuncional) <> "" Then
            pSql = pSql & pinSituacaoFuncional
        End If
        pSql = pSql & ")"

        pSql = pSql & "and EXISTS(Select cdmatricula, sqcontrato from MovimentoFuncao"
        pSql = pSql & " where (#" & Format6(PDataRefDe, "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim"
        pSql = pSql & " or #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataRefDe)), "mm/dd/yyyy", 0, 0) & "# between MovimentoFuncao.dtInicio and MovimentoFuncao.dtfim)"
        pSql = pSql & " and (movimentoFuncao.cdMatricula = Funcionario.cdMatricula"
        pSql = pSql & " and movimentoFuncao.sqContrato = Funcionario.sqContrato"
        pSql = pSql & " and MovimentoFuncao.cdFuncao = " & pAliasCargo & "))"

        pSql = pSql & " and " & " EXISTS(" & " SELECT cdmatricula, sqcontrato FROM Funcionario Fu"
        pSql = pSql & " WHERE  Fu.cdMatricula = funcionario.cdMatricula"
        pSql = pSql & "   and Fu.sqcontrato = funcionario.sqcontrato)"

        pSql = pSql & " ), 0) AS QtMovtoFuncaoParte2"

        RetornaSqlQuantidadeMovimentoFuncaoParte2 = pSql
    End Function
    ''' <summary>
    ''' Returns QT_VAGAS of the newest QUADRO_VAGAS row of the cargo code that meets the date
    ''' condition; TOP 1 with a descending order picks it. It returns 0 when there is no such row or
    ''' the query cannot be opened.
    ''' </summary>
    Public Function RetornaQuantidadeVagas(pcdCargo As Int16, PDataRef As String, PCondicao As String) As Int16

        Dim pSql As String
        Dim snpWork As DAORecordset

        pSql = "select TOP 1 A.* from QUADRO_VAGAS a"
        RetornaQuantidadeVagas = 0
        pSql = pSql & " inner join Cargo b on b.id = a.IDF_CARGO"
        pSql = pSql & " left join MovimentoAtoLegalTabela c on c.ID = a.IDF_MOV_ATO_LEGAL_TAB"
        pSql = pSql & " WHERE b.cdCargo = " & CType(Val(pcdCargo), String)
        ' A blank or '<' condition compares against PDataRef plus one month, so with PDataRef on
        ' day 1 any row dated within that month qualifies. Any other text, such as '<=' or '=', is
        ' placed verbatim as the operator against PDataRef itself.
        If Trim(PCondicao) = "" Then PCondicao = "<"
        If Trim(PCondicao) = "<" Then
            pSql = pSql & " AND a.DT_HISTORICO < #" & Format6(DateAdd6("m", 1, PDataRef), "mm/dd/yyyy", 0, 0) & "#"
        Else
            pSql = pSql & " AND a.DT_HISTORICO " & Trim(PCondicao) & " #" & Format6(PDataRef, "mm/dd/yyyy", 0, 0) & "#"
        End If

        pSql = pSql & " ORDER BY a.DT_HISTORICO DESC"
        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            RetornaQuantidadeVagas = Val(snpWork("QT_VAGAS").Value)
        Else
            RetornaQuantidadeVagas = 0
        End If

        snpWork.Close()

    End Function
    ''' <summary>
    ''' Select-list fragment giving, for the outer cargo expression, the QT_VAGAS of the newest
    ''' QUADRO_VAGAS row dated on or before PDataRef, as qtVagasOrcadas. It is 0 when there is no
    ''' such row or its QT_VAGAS is null.
    ''' </summary>
    Public Function RetornaSqlQuantidadeVagasOrcadas(PDataRef As String, pAliasCdCargo As String) As String
        RetornaSqlQuantidadeVagasOrcadas = ", coalesce((select TOP 1 COALESCE(A.QT_VAGAS, 0) AS QtVagas" &
       " from QUADRO_VAGAS a" &
       " inner join CARGO b on b.id = a.IDF_CARGO" &
       "   left join MovimentoAtoLegalTabela c on c.ID = a.IDF_MOV_ATO_LEGAL_TAB" &
       " Where b.cdCargo = " & pAliasCdCargo &
       "  AND a.DT_HISTORICO <=  #" & Format6(PDataRef, "MM/dd/YYYY", 0, 0) & "#" &
       " ORDER BY a.DT_HISTORICO DESC), 0) as qtVagasOrcadas"
    End Function
    ''' <summary>
    ''' Counts tpRegistro 0 rows for the cargo at the competence of PDataRef's month, joined to
    ''' Funcionario by matricula and contrato.
    ''' </summary>
    Public Function RetornaQuantidadeVagasOcupadas(pcdCargo As Short, PDataRef As String, Optional pcdMatricula As Integer = 0, Optional psqContrato As Short = 0) As Integer

        Dim pSql As String
        Dim pRsWork As DAORecordset

        pSql = "SELECT count(FICHA.cdcargo) as qtVagasOcupadas"
        pSql = pSql & " FROM  FichaFinanceiraHeader FICHA, Funcionario F"
        pSql = pSql & " where FICHA.tpRegistro = 0 "
        pSql = pSql & "  AND FICHA.cdCargo = " & CType(Val(pcdCargo), String)
        ' The competence is forced to day 1 by formatting month/year and prefixing '01/', so any
        ' day of the same month gives the same count.
        pSql = pSql & "  AND FICHA.dtcompetencia = #" & Format6("01/" & Format6(PDataRef, "MM/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        pSql = pSql & "  AND F.cdMatricula = FICHA.cdMatricula"
        pSql = pSql & "  AND F.SqContrato = FICHA.sqContrato"
        ' The rescission bound is day 1 of the following month, so an employee rescinded during
        ' the reference month is not counted.
        pSql = pSql & "  AND (F.dtRescisao IS NULL OR F.dtRescisao >= #" & Format6("01/" & Format6(DateAdd6("m", 1, PDataRef), "MM/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#)"

        ' Excludes one matricula and contrato pair when pcdMatricula is non-zero. A row is dropped
        ' only if both values match, so other contracts of the same matricula still count.
        If pcdMatricula <> 0 Then
            pSql = pSql & "  AND (FICHA.cdMatricula <> " & pcdMatricula & " OR FICHA.SqContrato <> " & psqContrato & ")"
        End If

        RetornaQuantidadeVagasOcupadas = 0

        If Not supCreateRecordset(pSql, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, pRsWork) Then
            Exit Function
        End If

        If Not pRsWork.EOF Then
            RetornaQuantidadeVagasOcupadas = Val(pRsWork("qtVagasOcupadas").Value)
        Else
            RetornaQuantidadeVagasOcupadas = 0
        End If

        pRsWork.Close()

    End Function
    ''' <summary>
    ''' Counts tpRegistro 0 rows for the cargo at exactly PDataRef's competence, without the day-1
    ''' normalising of RetornaQuantidadeVagasOcupadas, and returns 0 on no row or failure.
    ''' </summary>
    Public Function RetornaQuantidadeVagasOcupadasRelSintetico(pcdCargo As Short, PDataRef As String) As Integer

        Dim pRsWork As DAORecordset

        RetornaQuantidadeVagasOcupadasRelSintetico = 0

        ' The parentheses make the admission test apply only to rescinded employees: a null
        ' dtRescisao is counted without checking DTADMISSAO.
        If Not supCreateRecordset("SELECT count(FICHA.cdcargo) as qtVagasOcupadas" & _
                              " FROM  FichaFinanceiraHeader FICHA" & _
                              " Inner Join Funcionario ON (Funcionario.cdMatricula = FICHA.cdMatricula AND Funcionario.SqContrato = FICHA.sqContrato)" & _
                              " where FICHA.tpRegistro = 0 " & _
                              "  AND FICHA.cdCargo = " & CType(Val(pcdCargo), String) & _
                              "  AND FICHA.dtcompetencia = #" & Format6(PDataRef, "mm/dd/yyyy", 0, 0) & "#" & _
                              "  AND (Funcionario.dtRescisao is null " & _
                              " or (Funcionario.dtRescisao >= #" & Format6(PDataRef, "mm/dd/yyyy", 0, 0) & "#" & _
                              "  AND   Funcionario.DTADMISSAO <= #" & Format6(RetornaUltimoDiaMes(CDate6(PDataRef)), "mm/dd/yyyy", 0, 0) & "#))",
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            dbOpenForwardOnly,
            glbPlataforma,
            pRsWork) Then
            Exit Function
        End If

        If Not pRsWork.EOF Then
            RetornaQuantidadeVagasOcupadasRelSintetico = Val(pRsWork("qtVagasOcupadas").Value)
        Else
            RetornaQuantidadeVagasOcupadasRelSintetico = 0
        End If

        pRsWork.Close()

    End Function
    ''' <summary>
    ''' Returns a join fragment that ties each outer cargo row, through pAliasCdCargo, to exactly
    ''' one QUADRO_VAGAS row: the newest one dated on or before PDataRef, chosen by a TOP 1 subquery
    ''' in the ON clause. Cargos with no such row drop out of the inner join. The fragment defines
    ''' QVV and MOVV for the caller's select list and later joins.
    ''' </summary>
    Public Function RetornaSqlinnerJoinQuadroVagas(PDataRef As String, pAliasCdCargo As String) As String
        RetornaSqlinnerJoinQuadroVagas = "" &
                 " inner join QUADRO_VAGAS QVV on (QVV.ID = (select TOP 1 QV.ID from  CARGO CG" &
                    "                                                 inner join QUADRO_VAGAS QV on (QV.IDF_CARGO = CG.ID)" &
                    "                                                 left join MovimentoAtoLegalTabela MOV on MOV.ID = QV.IDF_MOV_ATO_LEGAL_TAB" &
                    "                                                 Where CG.CDCARGO = " & pAliasCdCargo &
                    "                                                   AND QV.DT_HISTORICO <=  #" & Format6(PDataRef, "MM/dd/YYYY", 0, 0) & "#" &
                    "                                                 ORDER BY QV.DT_HISTORICO DESC))" &
                 " left join MovimentoAtoLegalTabela MOVV on MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB"
    End Function
    ''' <summary>
    ''' Returns the ID and DT_FIM of any LOTACAO window of ID_QuadroVagas that starts on day 1 of
    ''' parDT_INICIO's month, using the same month/year conversion as
    ''' RetornaSQLQuadroVagasPorCompetencia.
    ''' </summary>
    Public Function RetornaSqlQuadroVagasLotacao(parDT_INICIO As String) As String

        RetornaSqlQuadroVagasLotacao = "" &
                                       "SELECT A.ID, A.DT_FIM" &
                                       "   FROM QUADRO_VAGAS_LOTACAO A " &
                                       "  WHERE A.IDF_QUADRO_VAGAS = " & ID_QuadroVagas &
                                       "    AND A.DT_INICIO = #" & Format6(CDate6("01/" & Format6(Replace(parDT_INICIO, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"

    End Function
    ''' <summary>
    ''' Returns the earliest other QUADRO_VAGAS row of ID_Cargo, excluding ID_QuadroVagas, dated
    ''' after day 1 of parCompet's month and on or before day 1 of parData's month. Any row returned
    ''' means another history entry falls in that span.
    ''' </summary>
    Public Function RetornaSQLVerificaDataQuadroVagas(parCompet As String, parData As String) As String

        RetornaSQLVerificaDataQuadroVagas =
        "SELECT TOP 1 A.ID," &
        "        A.DT_HISTORICO DT_INI" &
        "   FROM QUADRO_VAGAS A " &
        "  WHERE A.ID <> " & ID_QuadroVagas &
          "   AND A.IDF_CARGO = " & ID_Cargo &
          "   AND A.DT_HISTORICO > #" & Format6(CDate6("01/" & Format6(Replace(parCompet, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#" &
          "   AND A.DT_HISTORICO <= #" & Format6(CDate6("01/" & Format6(Replace(parData, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#" &
        " ORDER BY A.DT_HISTORICO "
    End Function
    ''' <summary>
    ''' Returns the other LOTACAO windows of ID_QuadroVagas, excluding ID_QuadroVagasLotacao, that
    ''' contain day 1 of parData's month. An open window counts as running to the far-future
    ''' sentinel, so any row returned overlaps that day.
    ''' </summary>
    Public Function RetornaSQLVerificaDatasValidadeQuadroVagasLotacao(parData As String) As String
        RetornaSQLVerificaDatasValidadeQuadroVagasLotacao =
        "SELECT A.ID, A.DT_INICIO, A.DT_FIM" &
        "   FROM QUADRO_VAGAS_LOTACAO A " &
        "  WHERE A.IDF_QUADRO_VAGAS = " & ID_QuadroVagas &
        "    AND A.ID <> " & ID_QuadroVagasLotacao &
        "    AND #" & Format6(CDate6("01/" & Format6(Replace(parData, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "# " &
            "BETWEEN A.DT_INICIO AND COALESCE(A.DT_FIM, '12/30/2099')"

    End Function
    ''' <summary>
    ''' Returns the ID_QuadroVagas row's DT_HISTORICO as DT_INI and, as DT_FIM, the DT_HISTORICO of
    ''' the next row of the same cargo; DT_FIM is null for the newest row.
    ''' </summary>
    Public Function RetornaSQLVerificaDatasValidadeQuadroVagas() As String

        RetornaSQLVerificaDatasValidadeQuadroVagas =
        "SELECT A.ID, " &
        "   A.DT_HISTORICO DT_INI, " &
        "   (SELECT TOP 1 B.DT_HISTORICO" &
        "      FROM QUADRO_VAGAS B " &
        "     WHERE B.IDF_CARGO = A.IDF_CARGO " &
        "       AND B.DT_HISTORICO > A.DT_HISTORICO " &
        "     ORDER BY B.DT_HISTORICO) DT_FIM" &
        "   FROM QUADRO_VAGAS A " &
        "  WHERE A.ID = " & ID_QuadroVagas

    End Function
    ''' <summary>
    ''' Lists LOTACAO windows with their QUADRO_VAGAS row, cargo and cargo type. Filters on cargo
    ''' code, QUADRO_VAGAS month and window-start month are optional, and dates in the output are
    ''' cut to month/year text.
    ''' </summary>
    Public Function RetornaSQLConsultaQuadroVagasLotacao(parCdCargo As String, parDT_HISTORICO As String, parDT_INICIO As String) As String
        'parDT_HISTORICO e parDT_INICIO = MM/yyyy

        RetornaSQLConsultaQuadroVagasLotacao =
        "SELECT C.ID IDF_CARGO, " &
        "   C.cdCargo, " &
        "   C.dsCargo, " &
        "   D.dsTipoCargo, " &
        "   B.ID IDF_QUADRO_VAGAS, " &
        "   RIGHT(CONVERT(CHAR(10),B.DT_HISTORICO,103),7) DT_HISTORICO, " &
        "   QT_VAGAS, " &
        "   A.ID IDF_QUADRO_VAGAS_LOTACAO, " &
        "   RIGHT(CONVERT(CHAR(10),A.DT_INICIO,103),7) DT_INICIO, " &
        "   RIGHT(CONVERT(CHAR(10),A.DT_FIM,103),7) DT_FIM " &
        "   FROM QUADRO_VAGAS_LOTACAO A " &
        "  INNER JOIN QUADRO_VAGAS B ON B.ID = A.IDF_QUADRO_VAGAS" &
        "  INNER JOIN CARGO C ON C.ID = B.IDF_CARGO" &
        "  INNER JOIN TIPOCARGO D ON D.CDTIPOCARGO = C.TPCARGO "
        ' WHERE is added only if some filter is present, and AND only goes between filters that
        ' are used: with just parDT_INICIO the clause reads 'WHERE A.DT_INICIO = ...'.
        If Val(parCdCargo) > 0 Or parDT_HISTORICO <> "" Or parDT_INICIO <> "" Then
            RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & "  WHERE"
            If Val(parCdCargo) > 0 Then
                ' Trim(Str(Val(...))) normalises the code: ' 012' becomes 12. Non-numeric text
                ' gives 0, which already skipped this filter in the test above.
                RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & "  C.cdCargo = " & Trim(Str(Val(parCdCargo)))
            End If
            If parDT_HISTORICO <> "" Then
                If Val(parCdCargo) > 0 Then
                    RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & " AND "
                End If
                RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & " B.DT_HISTORICO = #" & Format6(CDate6("01/" & Format6(Replace(parDT_HISTORICO, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            End If
            If parDT_INICIO <> "" Then
                If Val(parCdCargo) > 0 Or parDT_HISTORICO <> "" Then
                    RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & " AND "
                End If
                RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & " A.DT_INICIO = #" & Format6(CDate6("01/" & Format6(Replace(parDT_INICIO, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            End If
        End If
        RetornaSQLConsultaQuadroVagasLotacao = RetornaSQLConsultaQuadroVagasLotacao & " ORDER BY C.cdCargo, B.DT_HISTORICO, A.DT_INICIO"

    End Function
    ''' <summary>
    ''' Returns the rateio rows of ID_QuadroVagasLotacao with lotação code and description; the
    ''' inner join drops rateio rows without a LOTACAO row.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasLotacaoRateio() As String

        RetornaSQLQuadroVagasLotacaoRateio =
        "SELECT A.ID, A.IDF_LOTACAO, B.CDLOTACAO, B.DSLOTACAO, A.QT_VAGAS " &
        "   FROM QUADRO_VAGAS_LOTACAO_RATEIO A " &
        "  INNER JOIN LOTACAO B ON B.ID = A.IDF_LOTACAO " &
        "  WHERE A.IDF_QUADRO_VAGAS_LOTACAO = " & ID_QuadroVagasLotacao

    End Function
    ''' <summary>
    ''' Inserts a QUADRO_VAGAS_LOTACAO window, or updates it in place when parID is positive, and
    ''' returns supExecutaSQL's result.
    ''' </summary>
    Public Function GravaQuadroVagasLotacao(parID As Integer, _
                             parIDF_QUADROVAGAS As Integer, _
                             parDT_INICIO As Date, _
                             parDT_FIM As Date) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS_LOTACAO SET "
            sSQL = sSQL & "IDF_QUADRO_VAGAS = " & parIDF_QUADROVAGAS & ", "
            sSQL = sSQL & "DT_INICIO = #" & Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#, "
            ' A DT_FIM not later than #12/30/1899#, including an unset Date, which is earlier, is
            ' written as null. The queries above treat null as an open window.
            If parDT_FIM > #12/30/1899# Then
                sSQL = sSQL & "DT_FIM = #" & Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                sSQL = sSQL & "DT_FIM = null"
            End If
            sSQL = sSQL & " WHERE ID = " & parID
        Else
            sSQL = "INSERT INTO QUADRO_VAGAS_LOTACAO "
            sSQL = sSQL & " (IDF_QUADRO_VAGAS, DT_INICIO, DT_FIM) VALUES ("
            sSQL = sSQL & parIDF_QUADROVAGAS & ", #" & Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#,"
            If parDT_FIM > #12/30/1899# Then
                sSQL = sSQL & " #" & Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                sSQL = sSQL & " null)"
            End If
        End If

        GravaQuadroVagasLotacao = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Sets only the DT_FIM of one LOTACAO window, written as null under the same rule as
    ''' GravaQuadroVagasLotacao.
    ''' </summary>
    Public Function AtualizaDataFimQuadroVagasLotacao(parID As Integer, _
                             parDT_FIM As Date) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS_LOTACAO SET "
            If parDT_FIM > #12/30/1899# Then
                sSQL = sSQL & "DT_FIM = #" & Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                sSQL = sSQL & "DT_FIM = null"
            End If
            sSQL = sSQL & " WHERE ID = " & parID
        End If

        AtualizaDataFimQuadroVagasLotacao = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Deletes one LOTACAO window by ID.
    ''' </summary>
    Public Function ExcluiQuadroVagasLotacao(parID As Integer) As Boolean
        ExcluiQuadroVagasLotacao = supExecutaSQL("DELETE FROM QUADRO_VAGAS_LOTACAO WHERE ID = " & parID, 512, glbDatabaseEmpresaODBC)
    End Function
    ''' <summary>
    ''' Inserts a lotação rateio row, or updates all three columns of row parID when it is positive.
    ''' parQtVagas is Short, so the value must fit that range before the call.
    ''' </summary>
    Public Function GravaQuadroVagasLotacaoRateio(parID As Integer, _
                             parIDF_QuadroVagasLotacao As Integer, _
                             parIDF_Lotacao As Integer, _
                             parQtVagas As Short) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS_LOTACAO_RATEIO SET "
            sSQL = sSQL & "IDF_QUADRO_VAGAS_LOTACAO = " & parIDF_QuadroVagasLotacao & ", "
            sSQL = sSQL & "IDF_LOTACAO = " & parIDF_Lotacao & ", "
            sSQL = sSQL & "QT_VAGAS = " & parQtVagas
            sSQL = sSQL & " WHERE ID = " & parID
        Else
            sSQL = "INSERT INTO QUADRO_VAGAS_LOTACAO_RATEIO "
            sSQL = sSQL & " (IDF_QUADRO_VAGAS_LOTACAO, IDF_LOTACAO, QT_VAGAS) VALUES ("
            sSQL = sSQL & parIDF_QuadroVagasLotacao & ", " & parIDF_Lotacao & ", " & CType(parQtVagas, String) & ")"
        End If

        GravaQuadroVagasLotacaoRateio = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Deletes one lotação rateio row by ID.
    ''' </summary>
    Public Function ExcluiQuadroVagasLotacaoRateio(parID As Integer) As Boolean
        ExcluiQuadroVagasLotacaoRateio = supExecutaSQL("DELETE FROM QUADRO_VAGAS_LOTACAO_RATEIO WHERE ID = " & parID, 512, glbDatabaseEmpresaODBC)
    End Function
    ''' <summary>
    ''' Closes the open LOTACAO windows of ID_Cargo so each ends before the next one begins. Rows
    ''' come ordered by QUADRO_VAGAS date and then window start. For a row with a null DT_FIM that
    ''' has a following row, the end is set one month before the next window's DT_INICIO when both
    ''' belong to the same QUADRO_VAGAS row, otherwise one month before the next row's DT_HISTORICO.
    ''' The last row stays open.
    ''' </summary>
    Public Sub AjustarValidadeAteQuadroVagasLotacao()
        Dim pRs As DAORecordset
        Dim pSql As String
        Dim pTemValidade As Boolean
        Dim pID_Quadro_Vagas As Integer
        Dim pID_Quadro_Vagas_Lotacao As Integer
        Dim pData As Date

        pSql = _
            "SELECT B.ID ID_QUADRO_VAGAS," & _
            "       B.DT_HISTORICO," & _
            "       A.ID ID_QUADRO_VAGAS_LOTACAO," & _
            "       A.DT_INICIO," & _
            "       A.DT_FIM" & _
            "   FROM QUADRO_VAGAS_LOTACAO A" & _
            " INNER JOIN QUADRO_VAGAS B ON B.ID = A.IDF_QUADRO_VAGAS " & _
            " WHERE B.IDF_CARGO = " & ID_Cargo & _
            " ORDER BY B.DT_HISTORICO, A.DT_INICIO"

        If Not supCreateRecordset(pSql, 0, glbDatabase, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, pRs) Then Exit Sub
        pID_Quadro_Vagas = 0
        pID_Quadro_Vagas_Lotacao = 0
        Do Until pRs.EOF
            ' The current row's values are captured before MoveNext, because the forward-only
            ' recordset cannot step back to them.
            pTemValidade = Not IsNull(pRs("DT_FIM").Value)
            pID_Quadro_Vagas = pRs("ID_Quadro_Vagas").Value
            pID_Quadro_Vagas_Lotacao = pRs("ID_Quadro_Vagas_Lotacao").Value
            pRs.MoveNext()
            If Not pRs.EOF And Not pTemValidade Then
                If pRs("ID_Quadro_Vagas").Value = pID_Quadro_Vagas Then
                    ' Subtracting one month from a window starting on day 1 gives day 1 of the
                    ' previous month: a next window starting in month 7 ends this one on day 1 of
                    ' month 6.
                    pData = DateAdd6("m", -1, Format6(pRs("DT_INICIO").Value, "DD/MM/YYYY", 0, 0))
                Else
                    pData = DateAdd6("m", -1, Format6(pRs("DT_HISTORICO").Value, "DD/MM/YYYY", 0, 0))
                End If
                ' On the first failed update supRollBack is called and the remaining rows are
                ' skipped.
                If Not AtualizaDataFimQuadroVagasLotacao(pID_Quadro_Vagas_Lotacao, pData) Then
                    Call supRollBack()
                    Exit Sub
                End If
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Returns the ID and DT_FIM of any NIVEL window of ID_QuadroVagas that starts on day 1 of
    ''' parDT_INICIO's month.
    ''' </summary>
    Public Function RetornaSqlQuadroVagasNivel(parDT_INICIO As String) As String

        RetornaSqlQuadroVagasNivel = "" &
                                     "SELECT A.ID, A.DT_FIM" &
                                     "   FROM QUADRO_VAGAS_NIVEL A " &
                                     "  WHERE A.IDF_QUADRO_VAGAS = " & ID_QuadroVagas &
                                     "    AND A.DT_INICIO = #" & Format6(CDate6("01/" & Format6(Replace(parDT_INICIO, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"


    End Function
    ''' <summary>
    ''' Nível counterpart of the lotação overlap check: other NIVEL windows of ID_QuadroVagas,
    ''' excluding ID_QuadroVagasNivel, that contain day 1 of parData's month.
    ''' </summary>
    Public Function RetornaSQLVerificaDatasValidadeQuadroVagasNivel(parData As String) As String

        RetornaSQLVerificaDatasValidadeQuadroVagasNivel =
        "SELECT A.ID, A.DT_INICIO, A.DT_FIM" &
        "   FROM QUADRO_VAGAS_NIVEL A " &
        "  WHERE A.IDF_QUADRO_VAGAS = " & ID_QuadroVagas &
        "    AND A.ID <> " & ID_QuadroVagasNivel &
        "    AND #" & Format6(CDate6("01/" & Format6(Replace(parData, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "# " &
            "BETWEEN A.DT_INICIO AND COALESCE(A.DT_FIM, '12/30/2099')"

    End Function
    ''' <summary>
    ''' Same query shape and same filter-joining rules as RetornaSQLConsultaQuadroVagasLotacao, over
    ''' QUADRO_VAGAS_NIVEL windows.
    ''' </summary>
    Public Function RetornaSQLConsultaQuadroVagasNivel(parCdCargo As String, parDT_HISTORICO As String, parDT_INICIO As String) As String
        'parDT_HISTORICO e parDT_INICIO = MM/yyyy

        RetornaSQLConsultaQuadroVagasNivel =
        "SELECT C.ID IDF_CARGO, " &
        "   C.cdCargo, " &
        "   C.dsCargo, " &
        "   D.dsTipoCargo, " &
        "   B.ID IDF_QUADRO_VAGAS, " &
        "   RIGHT(CONVERT(CHAR(10),B.DT_HISTORICO,103),7) DT_HISTORICO, " &
        "   QT_VAGAS, " &
        "   A.ID IDF_QUADRO_VAGAS_NIVEL, " &
        "   RIGHT(CONVERT(CHAR(10),A.DT_INICIO,103),7) DT_INICIO, " &
        "   RIGHT(CONVERT(CHAR(10),A.DT_FIM,103),7) DT_FIM " &
        "   FROM QUADRO_VAGAS_NIVEL A " &
        "  INNER JOIN QUADRO_VAGAS B ON B.ID = A.IDF_QUADRO_VAGAS" &
        "  INNER JOIN CARGO C ON C.ID = B.IDF_CARGO" &
        "  INNER JOIN TIPOCARGO D ON D.CDTIPOCARGO = C.TPCARGO "
        ' WHERE and each AND are added only for filters actually supplied, exactly as in the
        ' lotação version.
        If Val(parCdCargo) > 0 Or parDT_HISTORICO <> "" Or parDT_INICIO <> "" Then
            RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & "  WHERE"
            If Val(parCdCargo) > 0 Then
                RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & "  C.cdCargo = " & Trim(Str(Val(parCdCargo)))
            End If
            If parDT_HISTORICO <> "" Then
                If Val(parCdCargo) > 0 Then
                    RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & " AND "
                End If
                RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & " B.DT_HISTORICO = #" & Format6(CDate6("01/" & Format6(Replace(parDT_HISTORICO, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            End If
            If parDT_INICIO <> "" Then
                If Val(parCdCargo) > 0 Or parDT_HISTORICO <> "" Then
                    RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & " AND "
                End If
                RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & " A.DT_INICIO = #" & Format6(CDate6("01/" & Format6(Replace(parDT_INICIO, "/", ""), "00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
            End If
        End If
        RetornaSQLConsultaQuadroVagasNivel = RetornaSQLConsultaQuadroVagasNivel & " ORDER BY C.cdCargo, B.DT_HISTORICO, A.DT_INICIO"

    End Function
    ''' <summary>
    ''' Returns the level rateio rows of ID_QuadroVagasNivel with each level's description. DISTINCT
    ''' removes repeats that the CARGOSALARIOFAIXA join creates when several faixa rows share cargo
    ''' and level.
    ''' </summary>
    Public Function RetornaSQLQuadroVagasNivelRateio() As String

        RetornaSQLQuadroVagasNivelRateio =
        " SELECT distinct A.ID, A.NR_NIVEL NRNIVEL, E.DSNIVELCARGO DSNIVEL, A.QT_VAGAS " &
        "   FROM QUADRO_VAGAS_NIVEL_RATEIO A " &
        "  INNER JOIN QUADRO_VAGAS_NIVEL B ON B.ID = A.IDF_QUADRO_VAGAS_NIVEL " &
        "  INNER JOIN QUADRO_VAGAS C ON C.ID = B.IDF_QUADRO_VAGAS " &
        "  INNER JOIN CARGO D ON D.ID = C.IDF_CARGO " &
        "  INNER JOIN CARGOSALARIOFAIXA E ON E.CDCARGO = D.CDCARGO " &
        "                                AND E.NRNIVELCARGO = A.NR_NIVEL " &
        "  WHERE A.IDF_QUADRO_VAGAS_NIVEL = " & ID_QuadroVagasNivel

    End Function
    ''' <summary>
    ''' Same insert-or-update logic and null DT_FIM rule as GravaQuadroVagasLotacao, applied to
    ''' QUADRO_VAGAS_NIVEL.
    ''' </summary>
    Public Function GravaQuadroVagasNivel(parID As Integer, _
                             parIDF_QUADROVAGAS As Integer, _
                             parDT_INICIO As Date, _
                             parDT_FIM As Date) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS_NIVEL SET "
            sSQL = sSQL & "IDF_QUADRO_VAGAS = " & parIDF_QUADROVAGAS & ", "
            sSQL = sSQL & "DT_INICIO = #" & Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#, "
            If parDT_FIM > #12/30/1899# Then
                sSQL = sSQL & "DT_FIM = #" & Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                sSQL = sSQL & "DT_FIM = null"
            End If
            sSQL = sSQL & " WHERE ID = " & parID
        Else
            sSQL = "INSERT INTO QUADRO_VAGAS_NIVEL "
            sSQL = sSQL & " (IDF_QUADRO_VAGAS, DT_INICIO, DT_FIM) VALUES ("
            sSQL = sSQL & parIDF_QUADROVAGAS & ", #" & Format6(parDT_INICIO, "mm/dd/yyyy", 0, 0) & "#,"
            If parDT_FIM > #12/30/1899# Then
                sSQL = sSQL & " #" & Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                sSQL = sSQL & " null)"
            End If
        End If

        GravaQuadroVagasNivel = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Sets only DT_FIM of one NIVEL window, null when the date is not later than #12/30/1899#.
    ''' </summary>
    Public Function AtualizaDataFimQuadroVagasNivel(parID As Integer, _
                             parDT_FIM As Date) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS_NIVEL SET "
            If parDT_FIM > #12/30/1899# Then
                sSQL = sSQL & "DT_FIM = #" & Format6(parDT_FIM, "mm/dd/yyyy", 0, 0) & "# "
            Else
                sSQL = sSQL & "DT_FIM = null "
            End If
            sSQL = sSQL & " WHERE ID = " & parID
        End If

        AtualizaDataFimQuadroVagasNivel = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Deletes one NIVEL window by ID.
    ''' </summary>
    Public Function ExcluiQuadroVagasNivel(parID As Integer) As Boolean
        ExcluiQuadroVagasNivel = supExecutaSQL("DELETE FROM QUADRO_VAGAS_NIVEL WHERE ID = " & parID, 512, glbDatabaseEmpresaODBC)
    End Function
    ''' <summary>
    ''' Inserts a level rateio row, or updates all three columns of row parID when it is positive;
    ''' NR_NIVEL and QT_VAGAS must fit in Short.
    ''' </summary>
    Public Function GravaQuadroVagasNivelRateio(parID As Integer, _
                             parIDF_QuadroVagasNivel As Integer, _
                             parNrNivel As Short, _
                             parQtVagas As Short) As Boolean

        Dim sSQL As String = ""

        If parID > 0 Then
            sSQL = "UPDATE QUADRO_VAGAS_NIVEL_RATEIO SET "
            sSQL = sSQL & "IDF_QUADRO_VAGAS_NIVEL = " & parIDF_QuadroVagasNivel & ", "
            sSQL = sSQL & "NR_NIVEL = " & CType(parNrNivel, String) & ", "
            sSQL = sSQL & "QT_VAGAS = " & CType(parQtVagas, String)
            sSQL = sSQL & " WHERE ID = " & parID
        Else
            sSQL = "INSERT INTO QUADRO_VAGAS_NIVEL_RATEIO "
            sSQL = sSQL & " (IDF_QUADRO_VAGAS_NIVEL, NR_NIVEL, QT_VAGAS) VALUES ("
            sSQL = sSQL & parIDF_QuadroVagasNivel & ", " & CType(parNrNivel, String) & ", " & CType(parQtVagas, String) & ")"
        End If

        GravaQuadroVagasNivelRateio = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)

    End Function
    ''' <summary>
    ''' Deletes one level rateio row by ID.
    ''' </summary>
    Public Function ExcluiQuadroVagasNivelRateio(parID As Integer) As Boolean
        ExcluiQuadroVagasNivelRateio = supExecutaSQL("DELETE FROM QUADRO_VAGAS_NIVEL_RATEIO WHERE ID = " & parID, 512, glbDatabaseEmpresaODBC)
    End Function
    ''' <summary>
    ''' Runs the same closing pass as AjustarValidadeAteQuadroVagasLotacao over the NIVEL windows of
    ''' ID_Cargo, using the same next-row rule and the same one-month offset.
    ''' </summary>
    Public Sub AjustarValidadeAteQuadroVagasNivel()
        Dim pRs As DAORecordset
        Dim pSql As String
        Dim pTemValidade As Boolean
        Dim pID_Quadro_Vagas As Integer
        Dim pID_Quadro_Vagas_Nivel As Integer
        Dim pData As Date

        pSql = _
            "SELECT B.ID ID_QUADRO_VAGAS," & _
            "       B.DT_HISTORICO," & _
            "       A.ID ID_QUADRO_VAGAS_NIVEL," & _
            "       A.DT_INICIO," & _
            "       A.DT_FIM" & _
            "   FROM QUADRO_VAGAS_NIVEL A" & _
            " INNER JOIN QUADRO_VAGAS B ON B.ID = A.IDF_QUADRO_VAGAS " & _
            " WHERE B.IDF_CARGO = " & ID_Cargo & _
            " ORDER BY B.DT_HISTORICO, A.DT_INICIO"

        If Not supCreateRecordset(pSql, 0, glbDatabase, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, pRs) Then Exit Sub
        pID_Quadro_Vagas = 0
        pID_Quadro_Vagas_Nivel = 0
        Do Until pRs.EOF
            pTemValidade = Not IsNull(pRs("DT_FIM").Value)
            pID_Quadro_Vagas = pRs("ID_Quadro_Vagas").Value
            pID_Quadro_Vagas_Nivel = pRs("ID_Quadro_Vagas_Nivel").Value
            pRs.MoveNext()
            If Not pRs.EOF And Not pTemValidade Then
                If pRs("ID_Quadro_Vagas").Value = pID_Quadro_Vagas Then
                    pData = DateAdd6("m", -1, Format6(pRs("DT_INICIO").Value, "DD/MM/YYYY", 0, 0))
                Else
                    pData = DateAdd6("m", -1, Format6(pRs("DT_HISTORICO").Value, "DD/MM/YYYY", 0, 0))
                End If
                ' Stops at the first failed update; this pass does not call supRollBack.
                If Not AtualizaDataFimQuadroVagasNivel(pID_Quadro_Vagas_Nivel, pData) Then Exit Sub
            End If
        Loop
    End Sub
End Class
