' Builds three SQL views over the publication tables by concatenating SQL text into the shared
' global glbSQL and running it on glbDataBaseODBC. DIVULGACAO flattens process publications
' (TIPO_PUBLICACAO.CODIGO = 1) into one wide row with side-by-side columns for each outlet kind,
' and DIVULGACAOCONTRATO does the same for every other code. PUBLICACAO_CONVERSAO unpivots both
' wide views back into one row per outlet, so those two must exist before it is created. Each
' builder first resolves the state abbreviation and a UF code through the two private lookups, and
' both are written into the view text as literals.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Every procedure here has the same shape. On Error GoTo Err_Emite sends any runtime error to a
''' handler at the end, a default return value is assigned early, and only the success path leaves
''' through Exit Function. Any path that does not reach that Exit falls into the handler. The
''' handler shows the translated error in a critical message box, nothing is rethrown, and the
''' function returns whatever default it held. Callers therefore see False, 99 or 0 rather than an
''' exception and must test the return value.
''' </summary>
Public Module modViewsDivulgacao

    ''' <summary>
    ''' Returns the CDUF under which TIPOORGAOOFICIALPUBLICACAO holds rows for the current state, or
    ''' 99 when it holds none. It asks funRetornaUF for the state's cdUF and then checks whether the
    ''' type table has any row with that code. If funRetornaUF yields 42 and rows with CDUF 42
    ''' exist, the result is 42; if no such row exists, the result stays 99. The three view builders
    ''' embed this value in every CDUF filter, and PUBLICACAO_CONVERSAO also uses it in its type
    ''' lookups.
    ''' </summary>
    Private Function funRetornaUFTipoOrgaoOficialPublicacao() As Integer

        On Error GoTo Err_Emite

        Dim rst As DAORecordset

        ' 99 is assigned before the query, so it is also the result when an error sends control to
        ' the handler or when supConsultaSQL reports failure. Callers continue with 99 in those
        ' cases and build their views against CDUF = 99.
        funRetornaUFTipoOrgaoOficialPublicacao = 99

        ' The abbreviation comes from ProcuraEstadoPrefeitura, uppercased, and funRetornaUF turns
        ' it into a number that is concatenated unquoted into the WHERE clause. funRetornaUF
        ' yields 0 when it finds no state, in which case this query looks for CDUF = 0 and,
        ' finding nothing, leaves the result at 99.
        If supConsultaSQL("" & _
               vbCr & "SELECT TOP 1 CDUF FROM TIPOORGAOOFICIALPUBLICACAO WHERE CDUF = " & funRetornaUF(UCase(ProcuraEstadoPrefeitura()), False), _
               512, glbDataBaseODBC, rst) Then

            ' TOP 1 limits the read to a single row, because only the presence of the code matters
            ' here. An empty result keeps the 99 default and still closes the recordset below.
            If Not rst.EOF Then
                funRetornaUFTipoOrgaoOficialPublicacao = rst("cdUF").Value
            End If

            ' The recordset is closed before the early exit. When supConsultaSQL does not succeed,
            ' this block is skipped and rst is not touched, and control drops into the handler.
            rst.Close()

            Exit Function

        End If

' Reached on a raised error and also when supConsultaSQL returns False, since only the success
' branch exits early. In both cases the caller receives 99 after the message box has been shown.
Err_Emite:
        ' supRetornaErroTraduzido turns the Err object into message text and supSMsgBox shows it
        ' with vbCritical. No error is rethrown, so the calling builder goes on with the default
        ' value and shows its own message only if its own work then fails.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Creates the DIVULGACAO view: one row per process publication, with the publication,
    ''' remittance and vigência dates, supplier code and, for some outlets, supplier name for each
    ''' outlet kind side by side. It returns True when the view already exists or the CREATE VIEW
    ''' succeeds. It returns False when dropping a same-named table fails or when the CREATE does
    ''' not succeed. funCriaViewPublicacao_Conversao reads this view, so this builder has to run
    ''' first.
    ''' </summary>
    Public Function funCriaViewDivulgacao() As Boolean

        On Error GoTo Err_Emite

        ' These two codes feed the EDITALCONVOCACAO and RELACAOCONVIDADOS subqueries. They depend
        ' on the state and are set by the Select Case below; funCriaViewPublicacao_Conversao
        ' repeats the same mapping, so both places must change together.
        Dim intTipoOrgaoAvisoProcesso As Integer
        Dim intTipoOrgaoAvisoResultado As Integer

        Dim intCdUF As Integer
        Dim strNmUF As String

        ' The UF lookup runs before the existence check, so its query, and any message it shows,
        ' happen even when the view is already present. A failed lookup does not stop the builder;
        ' it continues with 99.
        intCdUF = funRetornaUFTipoOrgaoOficialPublicacao()

        ' strNmUF is compared with the literals SC and SP here in VB and again inside the
        ' generated SQL CASE expressions. Uppercasing keeps a lowercase abbreviation from silently
        ' falling into the default branch of both.
        strNmUF = UCase(ProcuraEstadoPrefeitura())

        ' Default result for every path that does not reach one of the two True assignments,
        ' including a failed DROP TABLE and a failed CREATE.
        funCriaViewDivulgacao = False

        ' An existing view counts as success and is not rebuilt. Because the state codes and the
        ' UF code are written into the view text at creation, they stay as they were at that
        ' moment until the view is dropped and created again.
        If fugExisteView("DIVULGACAO", Nothing) Then

            funCriaViewDivulgacao = True

            Exit Function

        ElseIf fugExisteTabela("DIVULGACAO", Nothing) Then
            ' A plain table with the same name would make CREATE VIEW fail, so it is dropped
            ' first. If the drop fails, the function returns False with no message, because this
            ' Exit Function comes before the handler.
            If Not clsSQL.ExecutaSqlPadrao("DROP TABLE DIVULGACAO", 0) Then
                Exit Function
            End If
        End If

        ' Chooses the codes for the two edital and relação blocks by state. Worked values: SC
        ' gives 14 and 15, SP gives 10 and 11, and any other abbreviation, including an empty one,
        ' gives 9 and 10. The numbers are pasted unquoted into the generated filters.
        Select Case strNmUF
            Case "SC"
                intTipoOrgaoAvisoProcesso = 14
                intTipoOrgaoAvisoResultado = 15
            Case "SP"
                intTipoOrgaoAvisoProcesso = 10
                intTipoOrgaoAvisoResultado = 11
            Case Else
                intTipoOrgaoAvisoProcesso = 9
                intTipoOrgaoAvisoResultado = 10
        End Select

        ' glbSQL is a shared global, so any code that reads it after this call sees this view's
        ' text, and the next builder overwrites it. Assigning Nothing starts the text empty,
        ' because the & operator treats Nothing as an empty string.
        glbSQL = Nothing
        ' Every piece is prefixed with vbCr and most carry leading spaces, which keeps adjacent
        ' tokens apart once the pieces are joined. The whole SELECT sits inside parentheses after
        ' AS, and the closing parenthesis is added with the final WHERE.
        glbSQL = glbSQL & vbCr & " CREATE VIEW DIVULGACAO AS ( "
        ' The three process key columns from PROCESSOLICITATORIO identify each row.
        ' PUBLICACAO_CONVERSAO joins back to PROCESSOLICITATORIO on exactly these three, so
        ' renaming or dropping any of them breaks that view.
        glbSQL = glbSQL & vbCr & "    SELECT PROCESSOLICITATORIO.dtAnoProcesso"
        glbSQL = glbSQL & vbCr & "    ,PROCESSOLICITATORIO.cdTipoProcesso"
        glbSQL = glbSQL & vbCr & "    ,PROCESSOLICITATORIO.nrProcesso"
        ' Outlet columns come in groups: an R date taken from DATA_REMESSA, a P date from
        ' DATA_PUBLICACAO, a vigência date from PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA and a supplier
        ' code. Every date is cast to DATETIME so that all outlets expose the same type.
        ' PUBLICACAO_CONVERSAO can then union them into single date columns.
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOOFICIAL.dtAvisoDiarioOficialR AS DATETIME) AS dtAvisoDiarioOficialR"
        glbSQL = glbSQL & vbCr & "    ,CAST(JORNALGRANDECIRCULACAO.dtJornalGrandeCirculacaoR AS DATETIME) AS dtJornalGrandeCirculacaoR"
        glbSQL = glbSQL & vbCr & "    ,CAST(JORNALLOCAL.dtJornalLocalR AS DATETIME) AS dtJornalLocalR"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIAL.dtOrgaoOficialR AS DATETIME) AS dtOrgaoOficialR"
        glbSQL = glbSQL & vbCr & "    ,CAST(EDITALCONVOCACAO.dtEditalP AS DATETIME) AS dtEditalP"
        glbSQL = glbSQL & vbCr & "    ,CAST(RELACAOCONVIDADOS.dtRelacaoP AS DATETIME) AS dtRelacaoP"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOOFICIAL.dtAvisoDiarioOficialP AS DATETIME) AS dtAvisoDiarioOficialP"
        glbSQL = glbSQL & vbCr & "    ,CAST(JORNALGRANDECIRCULACAO.dtJornalGrandeCirculacaoP AS DATETIME) AS dtJornalGrandeCirculacaoP"
        glbSQL = glbSQL & vbCr & "    ,CAST(JORNALLOCAL.dtJornalLocalP AS DATETIME) AS dtJornalLocalP"
        glbSQL = glbSQL & vbCr & "    ,CAST(QUADROAVISO.dtQuadroAvisoP AS DATETIME) AS dtQuadroAvisoP"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIAL.dtOrgaoOficialP AS DATETIME) AS dtOrgaoOficialP"
        ' Names and codes are wrapped in COALESCE, so a publication with no row for an outlet
        ' shows '' or 0 instead of NULL. Dates are not wrapped and stay NULL in that case, which
        ' is what the later > 0 tests rely on.
        glbSQL = glbSQL & vbCr & "    ,COALESCE(JORNALGRANDECIRCULACAO.NMJORNALGRANDECIRCULACAO, '') AS nmJornalGrandeCirculacao"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(JORNALLOCAL.NMJORNALLOCAL, '') AS nmJornalLocal"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(ORGAOOFICIAL.NMORGAOOFICIAL, '') AS nmOrgaoOficial"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(ORGAOOFICIAL.CDORGAOOFICIAL, 0) AS cdOrgaoOficial"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(JORNALGRANDECIRCULACAO.CDJORNALGRANDECIRCULACAO, 0) AS cdJornalGrandeCirculacao"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(JORNALLOCAL.CDJORNALLOCAL, 0) AS cdJornalLocal"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(DIARIOOFICIAL.CDDIARIOOFICIAL, 0) AS cdDiarioOficial"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(ORGAOOFICIALESTADO.CDORGAOOFICIALESTADO, 0) AS cdOrgaoOficialEstado"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(ORGAOOFICIALELETRONICO.CDORGAOOFICIALELETRONICO, 0) AS cdOrgaoOficialEletronico"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIALESTADO.dtOrgaoOficialEstadoR AS DATETIME) AS dtOrgaoOficialEstadoR"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIALESTADO.dtOrgaoOficialEstadoP AS DATETIME) AS dtOrgaoOficialEstadoP"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIALELETRONICO.dtOrgaoOficialEletronicoR AS DATETIME) AS dtOrgaoOficialEletronicoR"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIALELETRONICO.dtOrgaoOficialEletronicoP AS DATETIME) AS dtOrgaoOficialEletronicoP"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIAL.dtVigenciaOrgaoOficial AS DATETIME) AS dtVigenciaOrgaoOficial"
        glbSQL = glbSQL & vbCr & "    ,CAST(JORNALGRANDECIRCULACAO.dtVigenciaJornalGrandeCirculacao AS DATETIME) AS dtVigenciaJornalGrandeCirculacao"
        glbSQL = glbSQL & vbCr & "    ,CAST(JORNALLOCAL.dtVigenciaJornalLocal AS DATETIME) AS dtVigenciaJornalLocal"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOOFICIAL.dtVigenciaDiarioOficial AS DATETIME) AS dtVigenciaDiarioOficial"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIALESTADO.dtVigenciaOrgaoOficialEstado AS DATETIME) AS dtVigenciaOrgaoOficialEstado"
        glbSQL = glbSQL & vbCr & "    ,CAST(ORGAOOFICIALELETRONICO.dtVigenciaOrgaoOficialEletronico AS DATETIME) AS dtVigenciaOrgaoOficialEletronico"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(MURALPUBLICO.cdMuralPublico, 0) AS cdMuralPublico"
        glbSQL = glbSQL & vbCr & "    ,CAST(MURALPUBLICO.dtVigenciaMuralPublico AS DATETIME) AS dtVigenciaMuralPublico"
        glbSQL = glbSQL & vbCr & "    ,CAST(MURALPUBLICO.dtMuralPublicoR AS DATETIME) AS dtMuralPublicoR"
        glbSQL = glbSQL & vbCr & "    ,CAST(MURALPUBLICO.dtMuralPublicoP AS DATETIME) AS dtMuralPublicoP"
        ' The court, assembly and tribunal outlet groups follow the same four-column pattern as
        ' the ones above, each fed by its own LEFT JOIN further down.
        glbSQL = glbSQL & vbCr & "    ,COALESCE(DIARIOJUSTICA.CDDIARIOJUSTICA, 0) AS cdDiarioJustica"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOJUSTICA.dtVigenciaDiarioJustica AS DATETIME) AS dtVigenciaDiarioJustica"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOJUSTICA.dtDiarioJusticaR AS DATETIME) AS dtDiarioJusticaR"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOJUSTICA.dtDiarioJusticaP AS DATETIME) AS dtDiarioJusticaP"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(DIARIOASSEMBLEIA.CDDIARIOASSEMBLEIA, 0) AS cdDiarioAssembleia"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOASSEMBLEIA.dtVigenciaDiarioAssembleia AS DATETIME) AS dtVigenciaDiarioAssembleia"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOASSEMBLEIA.dtDiarioAssembleiaR AS DATETIME) AS dtDiarioAssembleiaR"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOASSEMBLEIA.dtDiarioAssembleiaP AS DATETIME) AS dtDiarioAssembleiaP"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(DIARIOOFICIALTRIBUNAL.CDDIARIOOFICIALTRIBUNAL, 0) AS cdDiarioOficialTribunal"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOOFICIALTRIBUNAL.dtVigenciaDiarioElecTribConta AS DATETIME) AS dtVigenciaDiarioElecTribConta"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOOFICIALTRIBUNAL.dtDiarioOficialTribunalR AS DATETIME) AS dtDiarioOficialTribunalR"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOOFICIALTRIBUNAL.dtDiarioOficialTribunalP AS DATETIME) AS dtDiarioOficialTribunalP"
        ' SEQUENCIA and ID_TIPO_EVENTO_TCE are exposed as NR_SEQUENCIAL_PUBLICACAO and
        ' FK_TIPO_EVENTO_TCE. PUBLICACAO_CONVERSAO maps them back to SEQUENCIA and
        ' ID_TIPO_EVENTO_TCE, so the alias names here are part of the contract between the two
        ' views.
        glbSQL = glbSQL & vbCr & "    ,PUBLICACAO.SEQUENCIA AS NR_SEQUENCIAL_PUBLICACAO"
        glbSQL = glbSQL & vbCr & "    ,PUBLICACAO.ID_TIPO_EVENTO_TCE AS FK_TIPO_EVENTO_TCE"
        glbSQL = glbSQL & vbCr & "    ,COALESCE(DIARIOJUSTICAELETRONICO.CDDIARIOJUSTICAELETRONICO, 0) AS cdDiarioJusticaEletronico"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOJUSTICAELETRONICO.dtVigenciaDiarioJusticaEletronico AS DATETIME) AS dtVigenciaDiarioJusticaEletronico"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOJUSTICAELETRONICO.dtDiarioJusticaEletronicoR AS DATETIME) AS dtDiarioJusticaEletronicoR"
        glbSQL = glbSQL & vbCr & "    ,CAST(DIARIOJUSTICAELETRONICO.dtDiarioJusticaEletronicoP AS DATETIME) AS dtDiarioJusticaEletronicoP"
        ' PUBLICACAO drives the view. The INNER JOIN to TIPO_PUBLICACAO drops publications whose
        ' type id has no match, and the final WHERE keeps only CODIGO 1.
        glbSQL = glbSQL & vbCr & " FROM PUBLICACAO "
        glbSQL = glbSQL & vbCr & " INNER JOIN TIPO_PUBLICACAO"
        glbSQL = glbSQL & vbCr & " ON TIPO_PUBLICACAO.ID = PUBLICACAO.ID_TIPO_PUBLICACAO"
        ' Each LEFT JOIN below is a derived table built from PUBLICACAO_ORGAO for one outlet kind
        ' and joined on ID_PUBLICACAO. When a publication has more than one matching
        ' PUBLICACAO_ORGAO row of the same kind, the outer row repeats once per match. When it has
        ' none, that kind's columns are NULL.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDJORNALLOCAL "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTJORNALLOCALP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTJORNALLOCALR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAJORNALLOCAL "
        glbSQL = glbSQL & vbCr & "       ,FORNECEDOR.NMFANTASIA AS NMJORNALLOCAL"
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        ' The supplier code and vigência live in PUBLICACAO_ORGAO_TEMP and the display name in
        ' FORNECEDOR. Both are LEFT joined, so an outlet row without them still contributes its
        ' dates, with a NULL code that the outer COALESCE turns into 0.
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
        ' The EXISTS test keeps only outlet rows whose type row has the wanted CDIDENTIFICADOR and
        ' the CDUF from funRetornaUFTipoOrgaoOficialPublicacao. The unqualified CDUF resolves to
        ' TIPOORGAOOFICIALPUBLICACAO, the only table in that inner FROM.
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' fugAjustaCampoSQL writes strNmUF into the SQL as a string value, so this CASE compares
        ' two constants and its outcome is fixed when the view is created. For SC the local
        ' newspaper filter becomes CDIDENTIFICADOR = 8; for any other state it becomes 6.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE " & _
                                                 fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "                                                              WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                                                                THEN 8 "
        glbSQL = glbSQL & vbCr & "                                                              ELSE 6 "
        glbSQL = glbSQL & vbCr & "                                                           END "
        glbSQL = glbSQL & vbCr & "          AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS JORNALLOCAL ON JORNALLOCAL.ID_PUBLICACAO = PUBLICACAO.ID "
        ' Second outlet block, built the same way as the first but with a state-dependent set of
        ' codes instead of a single one.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDJORNALGRANDECIRCULACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTJORNALGRANDECIRCULACAOP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTJORNALGRANDECIRCULACAOR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAJORNALGRANDECIRCULACAO "
        glbSQL = glbSQL & vbCr & "       ,FORNECEDOR.NMFANTASIA AS NMJORNALGRANDECIRCULACAO"
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' The inner CASE yields 1 or 0 and the outer comparison keeps rows that yield 1. For SC
        ' any of the codes 5, 6 and 7 is accepted; for other states only 5. Example: an SC outlet
        ' row typed 6 passes here, while the same row in another state would not.
        glbSQL = glbSQL & vbCr & "          AND  ( CASE " & _
                                                 fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "                    WHEN 'SC'"
        glbSQL = glbSQL & vbCr & "                      THEN CASE WHEN TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR IN (5,6,7) THEN 1 ELSE 0 END"
        glbSQL = glbSQL & vbCr & "                    ELSE CASE WHEN TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 5 THEN 1 ELSE 0 END"
        glbSQL = glbSQL & vbCr & "                 END"
        glbSQL = glbSQL & vbCr & "               ) = 1"
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS JORNALGRANDECIRCULACAO ON JORNALGRANDECIRCULACAO.ID_PUBLICACAO = PUBLICACAO.ID "
        ' The official gazette block has no FORNECEDOR join, so the view exposes its code and
        ' dates but no name. The same holds for the state, electronic, mural and court blocks
        ' below; only the two newspaper blocks and ORGAOOFICIAL supply names.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOOFICIAL "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTAVISODIARIOOFICIALP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTAVISODIARIOOFICIALR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOOFICIAL "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' Codes 1 to 4, 9, 11, 12 and 13 are the same for every state. Only the blocks that use a
        ' CASE on the abbreviation or the Select Case variables change with the state.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 1 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS DIARIOOFICIAL ON DIARIOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIALESTADO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALESTADOP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALESTADOR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIALESTADO "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 2 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        ' The alias of each derived table is the prefix the outer SELECT uses, so an alias and its
        ' column names must change together.
        glbSQL = glbSQL & vbCr & "    ) AS ORGAOOFICIALESTADO ON ORGAOOFICIALESTADO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIAL "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALR "
        ' Only this block and the two newspaper blocks carry a name column; here it is exposed as
        ' nmOrgaoOficial.
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIAL "
        glbSQL = glbSQL & vbCr & "       ,FORNECEDOR.NMFANTASIA AS NMORGAOOFICIAL"
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 3 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        ' ORGAOOFICIAL uses code 3 for every state.
        glbSQL = glbSQL & vbCr & "    ) AS ORGAOOFICIAL ON ORGAOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIALELETRONICO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALELETRONICOP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALELETRONICOR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIALELETRONICO "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 4 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        ' The electronic outlet block uses code 4 and, like the gazette blocks, exposes no name.
        glbSQL = glbSQL & vbCr & "    ) AS ORGAOOFICIALELETRONICO ON ORGAOOFICIALELETRONICO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDMURALPUBLICO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTMURALPUBLICOP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTMURALPUBLICOR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAMURALPUBLICO "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' Mural rows use code 9 for SC and 7 for every other state, chosen by the same constant
        ' CASE pattern as the local newspaper block.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR =  CASE " & _
                                                 fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "                                                              WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                                                                THEN 9 "
        glbSQL = glbSQL & vbCr & "                                                              ELSE 7 "
        glbSQL = glbSQL & vbCr & "                                                            END"
        glbSQL = glbSQL & vbCr & "          AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS MURALPUBLICO ON MURALPUBLICO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOJUSTICA "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOJUSTICAP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOJUSTICAR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOJUSTICA "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' DIARIOJUSTICA, DIARIOASSEMBLEIA and DIARIOOFICIALTRIBUNAL use the fixed codes 11, 12 and
        ' 13 whatever the state.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 11 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS DIARIOJUSTICA ON DIARIOJUSTICA.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOASSEMBLEIA "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOASSEMBLEIAP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOASSEMBLEIAR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOASSEMBLEIA "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 12 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS DIARIOASSEMBLEIA ON DIARIOASSEMBLEIA.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOOFICIALTRIBUNAL "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOOFICIALTRIBUNALP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOOFICIALTRIBUNALR "
        ' The vigência column here is aliased DTVIGENCIADIARIOELECTRIBCONTA rather than following
        ' the naming of the other blocks. Both the outer SELECT and PUBLICACAO_CONVERSAO refer to
        ' that exact name.
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOELECTRIBCONTA "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 13"
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS DIARIOOFICIALTRIBUNAL ON DIARIOOFICIALTRIBUNAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOJUSTICAELETRONICO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOJUSTICAELETRONICOP "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOJUSTICAELETRONICOR "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOJUSTICAELETRONICO "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE  TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' This block filters on the fixed code 9 in every state.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 9 "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS DIARIOJUSTICAELETRONICO ON DIARIOJUSTICAELETRONICO.ID_PUBLICACAO = PUBLICACAO.ID "
        ' The last three blocks read only DATA_PUBLICACAO and do not join PUBLICACAO_ORGAO_TEMP,
        ' so they provide a single P date with no supplier, remittance or vigência. QUADROAVISO
        ' uses 10 for SC and 8 otherwise.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTQUADROAVISOP "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE " & _
                                                 fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "                                                              WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                                                                THEN 10 "
        glbSQL = glbSQL & vbCr & "                                                              ELSE 8 "
        glbSQL = glbSQL & vbCr & "                                                            END "
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS QUADROAVISO ON QUADROAVISO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTEDITALP "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' intTipoOrgaoAvisoProcesso is concatenated as a bare integer, so for SC this line reads
        ' CDIDENTIFICADOR = 14 and for SP it reads 10.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = " & intTipoOrgaoAvisoProcesso
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS EDITALCONVOCACAO ON EDITALCONVOCACAO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & " LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "    SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTRELACAOP "
        glbSQL = glbSQL & vbCr & "    FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "    WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "          SELECT PKID "
        glbSQL = glbSQL & vbCr & "          FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "          WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' Likewise for intTipoOrgaoAvisoResultado: for example, 11 when the state is SP and 10 for
        ' a state other than SC or SP.
        glbSQL = glbSQL & vbCr & "          AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = " & intTipoOrgaoAvisoResultado
        glbSQL = glbSQL & vbCr & "             AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "          ) "
        glbSQL = glbSQL & vbCr & "    ) AS RELACAOCONVIDADOS ON RELACAOCONVIDADOS.ID_PUBLICACAO = PUBLICACAO.ID "
        ' The INNER JOIN drops publications whose ID_PROCESSO_LICITATORIO is NULL or matches no
        ' process. Every row of DIVULGACAO therefore carries a process key, which
        ' PUBLICACAO_CONVERSAO needs for its own inner join.
        glbSQL = glbSQL & vbCr & " INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = PUBLICACAO.ID_PROCESSO_LICITATORIO "
        ' CODIGO 1 selects the process publications, and DIVULGACAOCONTRATO takes CODIGO <> 1. A
        ' PUBLICACAO row with a non-null type code therefore lands in only one of the two views,
        ' and one with a NULL code lands in neither.
        glbSQL = glbSQL & vbCr & " WHERE TIPO_PUBLICACAO.CODIGO = 1" & vbCr & "    ) "

        ' supExecutaSQL runs the finished text on glbDataBaseODBC. A False result skips the Exit
        ' below and reaches the handler, so the function returns False after the message box.
        If supExecutaSQL(glbSQL, _
                         0, _
                         glbDataBaseODBC) Then

            funCriaViewDivulgacao = True

            Exit Function

        End If

' A raised error anywhere above, including while the string is being built, lands here and leaves
' the result False.
Err_Emite:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Creates DIVULGACAOCONTRATO, the counterpart of DIVULGACAO for every publication whose
    ''' TIPO_PUBLICACAO.CODIGO is not 1. Rows are keyed by instrument year, number and unidade
    ''' gestora, ata year and number, nrTermoAditivo and nrRescisao instead of by process. It
    ''' follows the same keep, drop and create rules and returns True or False in the same way as
    ''' funCriaViewDivulgacao. There is no Select Case because this view has no edital or relação
    ''' blocks. It must also exist before PUBLICACAO_CONVERSAO is created.
    ''' </summary>
    Public Function funCriaViewDivulgacaoContrato() As Boolean

        On Error GoTo Err_Emite

        Dim intCdUF As Integer
        Dim strNmUF As String

        ' The UF code and abbreviation are looked up again rather than shared with the other
        ' builders, so each view is fixed to the values current when it was created.
        intCdUF = funRetornaUFTipoOrgaoOficialPublicacao()

        strNmUF = UCase(ProcuraEstadoPrefeitura())

        funCriaViewDivulgacaoContrato = False

        ' As with DIVULGACAO, an existing view counts as success, and a same-named table is
        ' dropped before the CREATE. A failed drop returns False without a message.
        If fugExisteView("DIVULGACAOCONTRATO", Nothing) Then

            funCriaViewDivulgacaoContrato = True

            Exit Function

        ElseIf fugExisteTabela("DIVULGACAOCONTRATO", Nothing) Then
            If Not clsSQL.ExecutaSqlPadrao("DROP TABLE DIVULGACAOCONTRATO", 0) Then
                Exit Function
            End If
        End If

        ' The shared glbSQL buffer is cleared again, discarding whatever the previous builder left
        ' in it.
        glbSQL = Nothing
        glbSQL = glbSQL & vbCr & " CREATE VIEW DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & " AS "
        glbSQL = glbSQL & vbCr & " ( "
        ' nrTermoAditivo is taken from TERMOADITIVO for CODIGO 4 and from TERMO_ADITIVO_ATA for
        ' CODIGO 6, and is 0 for every other code. PUBLICACAO_CONVERSAO treats 0 as no
        ' TERMOADITIVO when it chooses which instrument type to join.
        glbSQL = glbSQL & vbCr & "     SELECT CASE"
        glbSQL = glbSQL & vbCr & "            WHEN TIPO_PUBLICACAO.CODIGO = 4"
        glbSQL = glbSQL & vbCr & "                 THEN COALESCE(TERMOADITIVO.nrTermoAditivo, 0)"
        glbSQL = glbSQL & vbCr & "            WHEN TIPO_PUBLICACAO.CODIGO = 6"
        glbSQL = glbSQL & vbCr & "              THEN COALESCE(TERMO_ADITIVO_ATA.NR_TERMO_ADITIVO, 0)"
        glbSQL = glbSQL & vbCr & "            ELSE 0"
        glbSQL = glbSQL & vbCr & "            END AS nrTermoAditivo"
        ' tpInstrumentoContratual comes from the instrument for CODIGO 2 and 3, is forced to 3 for
        ' CODIGO 4, and is 0 otherwise. Example: a CODIGO 4 publication yields 3 whatever its
        ' INSTRUMENTOCONTRATUAL row holds, and a CODIGO 5 publication yields 0.
        glbSQL = glbSQL & vbCr & "          ,CASE"
        glbSQL = glbSQL & vbCr & "           WHEN TIPO_PUBLICACAO.CODIGO IN (2, 3)"
        glbSQL = glbSQL & vbCr & "              THEN COALESCE(INSTRUMENTOCONTRATUAL.tpInstrumentoContratual, 0)"
        glbSQL = glbSQL & vbCr & "           WHEN TIPO_PUBLICACAO.CODIGO = 4"
        glbSQL = glbSQL & vbCr & "              THEN 3"
        glbSQL = glbSQL & vbCr & "           ELSE 0"
        glbSQL = glbSQL & vbCr & "           END AS tpInstrumentoContratual"
        ' Instrument year and number fall back to 0 when PUBLICACAO has no matching instrument.
        ' PUBLICACAO_CONVERSAO then uses those zeros as join keys, so such rows find an instrument
        ' only if one is keyed by zeros.
        glbSQL = glbSQL & vbCr & "          ,COALESCE(INSTRUMENTOCONTRATUAL.dtAnoInstrumentoContratual, 0) AS dtAnoInstrumentoContratual"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(INSTRUMENTOCONTRATUAL.nrInstrumentoContratual, 0) AS nrInstrumentoContratual"
        ' The code-3 outlet is exposed under the names dtDivulgacao, nmOrgao and cdOrgao here,
        ' unlike the OrgaoOficial names in DIVULGACAO. PUBLICACAO_CONVERSAO reads them under these
        ' names.
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIAL.dtDivulgacao AS DATETIME) AS dtDivulgacao"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(ORGAOOFICIAL.NMORGAO, '') AS nmOrgao"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(ORGAOOFICIAL.cdOrgao, 0) AS  cdOrgao"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(INSTRUMENTOCONTRATUAL.cdUnidadeGestora, 0) AS cdUnidadeGestora"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(JORNALGRANDECIRCULACAO.CDJORNALGRANDECIRCULACAO, 0) AS cdJornalGrandeCirculacao"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(JORNALLOCAL.CDJORNALLOCAL, 0) AS cdJornalLocal"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(DIARIOOFICIAL.CDDIARIOOFICIAL, 0) AS cdDiarioOficial"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(ORGAOOFICIALESTADO.CDORGAOOFICIALESTADO, 0) AS cdOrgaoOficialEstado"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(ORGAOOFICIALELETRONICO.CDORGAOOFICIALELETRONICO, 0) AS cdOrgaoOficialEletronico"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIAL.dtDivulgacaoOrgaoR AS DATETIME) AS dtDivulgacaoOrgaoR"
        glbSQL = glbSQL & vbCr & "          ,CAST(JORNALGRANDECIRCULACAO.dtJornalGrandeCirculacaoR AS DATETIME) AS dtJornalGrandeCirculacaoR"
        glbSQL = glbSQL & vbCr & "          ,CAST(JORNALLOCAL.dtJornalLocalR AS DATETIME) AS dtJornalLocalR"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOOFICIAL.dtAvisoDiarioOficialR AS DATETIME) AS dtAvisoDiarioOficialR"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIALESTADO.dtOrgaoOficialEstadoR AS DATETIME) AS dtOrgaoOficialEstadoR"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIALELETRONICO.dtOrgaoOficialEletronicoR AS DATETIME) AS dtOrgaoOficialEletronicoR"
        glbSQL = glbSQL & vbCr & "          ,CAST(JORNALGRANDECIRCULACAO.dtJornalGrandeCirculacaoP AS DATETIME) AS dtJornalGrandeCirculacaoP"
        glbSQL = glbSQL & vbCr & "          ,CAST(JORNALLOCAL.dtJornalLocalP AS DATETIME) AS dtJornalLocalP"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOOFICIAL.dtAvisoDiarioOficialP AS DATETIME) AS dtAvisoDiarioOficialP"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIALESTADO.dtOrgaoOficialEstadoP AS DATETIME) AS dtOrgaoOficialEstadoP"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIALELETRONICO.dtOrgaoOficialEletronicoP AS DATETIME) AS dtOrgaoOficialEletronicoP"
        glbSQL = glbSQL & vbCr & "          ,CAST(QUADROAVISO.dtQuadroAvisoP AS DATETIME) AS dtQuadroAvisoP"
        ' nrAta and dtAnoAta come from ATA, matched on PUBLICACAO.ANO_ATA and NUMERO_ATA, and
        ' become 0 when no ata matches.
        glbSQL = glbSQL & vbCr & "          ,COALESCE(ATA.nrAta, 0) AS nrAta"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(ATA.dtAnoAta, 0) AS dtAnoAta"
        ' tpDivulgacao renumbers CODIGO 2 through 7 as 1 through 6. Any other code gives NULL,
        ' because the CASE has no ELSE. PUBLICACAO_CONVERSAO reverses the mapping: CODIGO 4
        ' becomes tpDivulgacao 3 here and CODIGO_TIPO_PUBLICACAO 4 again there.
        glbSQL = glbSQL & vbCr & "          ,CASE TIPO_PUBLICACAO.CODIGO "
        glbSQL = glbSQL & vbCr & "             WHEN 2 "
        glbSQL = glbSQL & vbCr & "                THEN 1 "
        glbSQL = glbSQL & vbCr & "             WHEN 3 "
        glbSQL = glbSQL & vbCr & "                THEN 2 "
        glbSQL = glbSQL & vbCr & "             WHEN 4 "
        glbSQL = glbSQL & vbCr & "                THEN 3 "
        glbSQL = glbSQL & vbCr & "             WHEN 5 "
        glbSQL = glbSQL & vbCr & "                THEN 4 "
        glbSQL = glbSQL & vbCr & "             WHEN 6 "
        glbSQL = glbSQL & vbCr & "                THEN 5 "
        glbSQL = glbSQL & vbCr & "             WHEN 7 "
        glbSQL = glbSQL & vbCr & "                THEN 6 "
        glbSQL = glbSQL & vbCr & "             END AS tpDivulgacao"
        ' The vigência date of the code-3 outlet, like its other columns, uses the Orgao naming of
        ' this view.
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIAL.dtVigenciaOrgao AS DATETIME) AS dtVigenciaOrgao"
        glbSQL = glbSQL & vbCr & "          ,CAST(JORNALGRANDECIRCULACAO.dtVigenciaJornalGrandeCirculacao AS DATETIME) AS dtVigenciaJornalGrandeCirculacao"
        glbSQL = glbSQL & vbCr & "          ,CAST(JORNALLOCAL.dtVigenciaJornalLocal AS DATETIME) AS dtVigenciaJornalLocal"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOOFICIAL.dtVigenciaDiarioOficial AS DATETIME) AS dtVigenciaDiarioOficial"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIALESTADO.dtVigenciaOrgaoOficialEstado AS DATETIME) AS dtVigenciaOrgaoOficialEstado"
        glbSQL = glbSQL & vbCr & "          ,CAST(ORGAOOFICIALELETRONICO.dtVigenciaOrgaoOficialEletronico AS DATETIME) AS dtVigenciaOrgaoOficialEletronico"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(MURALPUBLICO.CDMURALPUBLICO, 0) AS cdMuralPublico"
        glbSQL = glbSQL & vbCr & "          ,CAST(MURALPUBLICO.dtVigenciaMuralPublico AS DATETIME) AS dtVigenciaMuralPublico"
        glbSQL = glbSQL & vbCr & "          ,CAST(MURALPUBLICO.dtMuralPublicoR AS DATETIME) AS dtMuralPublicoR"
        glbSQL = glbSQL & vbCr & "          ,CAST(MURALPUBLICO.dtMuralPublicoP AS DATETIME) AS dtMuralPublicoP"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(DIARIOJUSTICA.CDDIARIOJUSTICA, 0) AS cdDiarioJustica"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOJUSTICA.dtVigenciaDiarioJustica AS DATETIME) AS dtVigenciaDiarioJustica"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOJUSTICA.dtDiarioJusticaR AS DATETIME) AS dtDiarioJusticaR"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOJUSTICA.dtDiarioJusticaP AS DATETIME) AS dtDiarioJusticaP"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(DIARIOASSEMBLEIA.CDDIARIOASSEMBLEIA, 0) AS cdDiarioAssembleia"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOASSEMBLEIA.dtVigenciaDiarioAssembleia AS DATETIME) AS dtVigenciaDiarioAssembleia"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOASSEMBLEIA.dtDiarioAssembleiaR AS DATETIME) AS dtDiarioAssembleiaR"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOASSEMBLEIA.dtDiarioAssembleiaP AS DATETIME) AS dtDiarioAssembleiaP"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(DIARIOOFICIALTRIBUNAL.CDDIARIOOFICIALTRIBUNAL, 0) AS cdDiarioOficialTribunal"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOOFICIALTRIBUNAL.dtVigenciaDiarioElecTribConta AS DATETIME) AS dtVigenciaDiarioElecTribConta"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOOFICIALTRIBUNAL.dtDiarioOficialTribunalR AS DATETIME) AS dtDiarioOficialTribunalR"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOOFICIALTRIBUNAL.dtDiarioOficialTribunalP AS DATETIME) AS dtDiarioOficialTribunalP"
        ' nrRescisao comes from CONTRATO only for CODIGO 7 and is 0 for every other code, even
        ' when a contract row matched.
        glbSQL = glbSQL & vbCr & "          ,CASE"
        glbSQL = glbSQL & vbCr & "             WHEN TIPO_PUBLICACAO.CODIGO = 7"
        glbSQL = glbSQL & vbCr & "                THEN COALESCE(CONTRATO.nrRescisao, 0)"
        glbSQL = glbSQL & vbCr & "             ELSE 0"
        glbSQL = glbSQL & vbCr & "             END AS nrRescisao"
        glbSQL = glbSQL & vbCr & "          ,COALESCE(DIARIOJUSTICAELETRONICO.CDDIARIOJUSTICAELETRONICO, 0) AS cdDiarioJusticaEletronico"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOJUSTICAELETRONICO.dtVigenciaDiarioJusticaEletronico AS DATETIME) AS dtVigenciaDiarioJusticaEletronico"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOJUSTICAELETRONICO.dtDiarioJusticaEletronicoR AS DATETIME) AS dtDiarioJusticaEletronicoR"
        glbSQL = glbSQL & vbCr & "          ,CAST(DIARIOJUSTICAELETRONICO.dtDiarioJusticaEletronicoP AS DATETIME) AS dtDiarioJusticaEletronicoP"
        ' The FROM and the outlet blocks follow the same pattern and codes as DIVULGACAO, only
        ' more deeply indented; the EDITALCONVOCACAO and RELACAOCONVIDADOS blocks are absent.
        glbSQL = glbSQL & vbCr & "       FROM PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       INNER JOIN TIPO_PUBLICACAO"
        glbSQL = glbSQL & vbCr & "       ON TIPO_PUBLICACAO.ID = PUBLICACAO.ID_TIPO_PUBLICACAO"
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDJORNALLOCAL "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTJORNALLOCALP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTJORNALLOCALR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAJORNALLOCAL "
        glbSQL = glbSQL & vbCr & "             ,FORNECEDOR.NMFANTASIA AS NMJORNALLOCAL "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' The same constant state CASE as in DIVULGACAO: code 8 for SC and 6 for every other
        ' state.
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE " & _
                                                                                                     fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                                 vbCr & "                                                                   WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                                                                      THEN 8 "
        glbSQL = glbSQL & vbCr & "                                                                   ELSE 6 "
        glbSQL = glbSQL & vbCr & "                                                                 END "
        glbSQL = glbSQL & vbCr & "                AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS JORNALLOCAL ON JORNALLOCAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDJORNALGRANDECIRCULACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTJORNALGRANDECIRCULACAOP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTJORNALGRANDECIRCULACAOR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAJORNALGRANDECIRCULACAO "
        glbSQL = glbSQL & vbCr & "             ,FORNECEDOR.NMFANTASIA AS NMJORNALGRANDECIRCULACAO "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' SC again accepts codes 5, 6 and 7 for the large-circulation block, while other states
        ' accept only 5.
        glbSQL = glbSQL & vbCr & "                AND  ( CASE " & _
                                                                 fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                                 vbCr & "                          WHEN 'SC'"
        glbSQL = glbSQL & vbCr & "                            THEN CASE WHEN TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR IN (5,6,7) THEN 1 ELSE 0 END"
        glbSQL = glbSQL & vbCr & "                          ELSE CASE WHEN TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 5 THEN 1 ELSE 0 END"
        glbSQL = glbSQL & vbCr & "                       END"
        glbSQL = glbSQL & vbCr & "                     ) = 1"
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS JORNALGRANDECIRCULACAO ON JORNALGRANDECIRCULACAO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOOFICIAL "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTAVISODIARIOOFICIALP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTAVISODIARIOOFICIALR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOOFICIAL "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' The official gazette block again uses code 1, the state block code 2, and the code-3 and
        ' code-4 blocks follow.
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 1 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS DIARIOOFICIAL ON DIARIOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIALESTADO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALESTADOP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALESTADOR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIALESTADO "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 2 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS ORGAOOFICIALESTADO ON ORGAOOFICIALESTADO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        ' The code-3 block is aliased to cdOrgao, dtDivulgacao, dtDivulgacaoOrgaoR,
        ' dtVigenciaOrgao and NMORGAO, the names the outer SELECT of this view reads.
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS cdOrgao "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS dtDivulgacao "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS dtDivulgacaoOrgaoR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS dtVigenciaOrgao "
        glbSQL = glbSQL & vbCr & "             ,FORNECEDOR.NMFANTASIA AS NMORGAO "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 3 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS ORGAOOFICIAL ON ORGAOOFICIAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDORGAOOFICIALELETRONICO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTORGAOOFICIALELETRONICOP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTORGAOOFICIALELETRONICOR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAORGAOOFICIALELETRONICO "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 4 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS ORGAOOFICIALELETRONICO ON ORGAOOFICIALELETRONICO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDMURALPUBLICO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTMURALPUBLICOP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTMURALPUBLICOR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIAMURALPUBLICO "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' Mural rows use 9 for SC and 7 for other states.
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR =  CASE " & _
                                                                                                     fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                                 vbCr & "                                                                    WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                                                                      THEN 9 "
        glbSQL = glbSQL & vbCr & "                                                                    ELSE 7 "
        glbSQL = glbSQL & vbCr & "                                                                  END"
        glbSQL = glbSQL & vbCr & "                AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS MURALPUBLICO ON MURALPUBLICO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOJUSTICA "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOJUSTICAP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOJUSTICAR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOJUSTICA "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' The court, assembly and tribunal blocks keep their fixed codes 11, 12 and 13, and the
        ' block after them keeps 9.
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 11 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS DIARIOJUSTICA ON DIARIOJUSTICA.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOASSEMBLEIA "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOASSEMBLEIAP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOASSEMBLEIAR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOASSEMBLEIA "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 12 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS DIARIOASSEMBLEIA ON DIARIOASSEMBLEIA.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOOFICIALTRIBUNAL "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOOFICIALTRIBUNALP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOOFICIALTRIBUNALR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOELECTRIBCONTA "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 13 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS DIARIOOFICIALTRIBUNAL ON DIARIOOFICIALTRIBUNAL.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.CD_FORNECEDOR AS CDDIARIOJUSTICAELETRONICO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTDIARIOJUSTICAELETRONICOP "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_REMESSA AS DTDIARIOJUSTICAELETRONICOR "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO_TEMP.DT_VIGENCIA AS DTVIGENCIADIARIOJUSTICAELETRONICO "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          LEFT JOIN PUBLICACAO_ORGAO_TEMP ON PUBLICACAO_ORGAO_TEMP.ID_PUBLICACAO_ORGAO = PUBLICACAO_ORGAO.ID "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = 9 "
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS DIARIOJUSTICAELETRONICO ON DIARIOJUSTICAELETRONICO.ID_PUBLICACAO = PUBLICACAO.ID "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ( "
        glbSQL = glbSQL & vbCr & "          SELECT PUBLICACAO_ORGAO.ID_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "             ,PUBLICACAO_ORGAO.DATA_PUBLICACAO AS DTQUADROAVISOP "
        glbSQL = glbSQL & vbCr & "          FROM PUBLICACAO_ORGAO "
        glbSQL = glbSQL & vbCr & "          WHERE EXISTS ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "                WHERE TIPOORGAOOFICIALPUBLICACAO.PKID = PUBLICACAO_ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        ' The quadro-aviso block uses 10 for SC and 8 otherwise, and reads only the publication
        ' date.
        glbSQL = glbSQL & vbCr & "                AND TIPOORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = CASE " & _
                                                                                                     fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                                 vbCr & "                                                                    WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                                                                       THEN 10 "
        glbSQL = glbSQL & vbCr & "                                                                    ELSE 8 "
        glbSQL = glbSQL & vbCr & "                                                                 END"
        glbSQL = glbSQL & vbCr & "                   AND CDUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "          ) AS QUADROAVISO ON QUADROAVISO.ID_PUBLICACAO = PUBLICACAO.ID "
        ' The instrument is joined by the ID stored in PUBLICACAO, TERMOADITIVO by PKID and ATA by
        ' year and number. All are LEFT joins, so a publication without them still appears, with
        ' zeros from the COALESCE calls above.
        glbSQL = glbSQL & vbCr & "       LEFT JOIN INSTRUMENTOCONTRATUAL ON INSTRUMENTOCONTRATUAL.ID = PUBLICACAO.ID_INSTRUMENTO_CONTRATUAL "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN TERMOADITIVO ON TERMOADITIVO.PKID = PUBLICACAO.ID_TERMO_ADITIVO "
        glbSQL = glbSQL & vbCr & "       LEFT JOIN ATA ON ATA.DTANOATA = PUBLICACAO.ANO_ATA AND ATA.NRATA = PUBLICACAO.NUMERO_ATA"
        glbSQL = glbSQL & vbCr & "       LEFT JOIN TERMO_ADITIVO_ATA ON TERMO_ADITIVO_ATA.PKID = PUBLICACAO.ID_TERMO_ADITIVO_ATA "
        ' CONTRATO is matched through the instrument's year, number and unidade gestora rather
        ' than through a key in PUBLICACAO, so it can only match when INSTRUMENTOCONTRATUAL
        ' matched. More than one contract row with that key would repeat the publication row.
        glbSQL = glbSQL & vbCr & "       LEFT JOIN CONTRATO ON CONTRATO.dtAnoInstrumentoContratual = INSTRUMENTOCONTRATUAL.dtAnoInstrumentoContratual "
        glbSQL = glbSQL & vbCr & "          AND CONTRATO.nrInstrumentoContratual = INSTRUMENTOCONTRATUAL.nrInstrumentoContratual "
        glbSQL = glbSQL & vbCr & "          AND CONTRATO.cdUnidadeGestora = INSTRUMENTOCONTRATUAL.cdUnidadeGestora "
        ' This is the complement of the DIVULGACAO filter: every type code except 1. There is no
        ' join to PROCESSOLICITATORIO here, so rows without a process remain in this view;
        ' PUBLICACAO_CONVERSAO resolves the process later.
        glbSQL = glbSQL & vbCr & "       WHERE TIPO_PUBLICACAO.CODIGO <> 1"
        glbSQL = glbSQL & vbCr & "       ) "

        ' A True result returns True. A False result from supExecutaSQL falls into the handler,
        ' and the function returns False.
        If supExecutaSQL(glbSQL, _
                         0, _
                         glbDataBaseODBC) Then

            funCriaViewDivulgacaoContrato = True

            Exit Function

        End If

Err_Emite:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Maps a state abbreviation to its UNIDADEFEDERACAO row within the country whose NMPAIS is
    ''' BRASIL. It returns cdUF by default, ID when paridUF is True, and 0 when nothing is found or
    ''' an error occurs. Two lookups run in sequence: first CDPAIS from PAIS, then the state row
    ''' filtered by that country and by SGUF.
    ''' </summary>
    Private Function funRetornaUF(ByVal parUF As String, _
                                  Optional ByVal paridUF As Boolean = False) As Integer

        On Error GoTo Err_Emite

        Dim rst As DAORecordset
        Dim intCdPais As Integer

        ' 0 is the not-found result. funRetornaUFTipoOrgaoOficialPublicacao then searches for CDUF
        ' = 0 and ends with its own 99 default.
        funRetornaUF = 0

        ' Both lookups use snapshot recordsets through supCreateRecordset with the shared
        ' glbDatabase, glbDataBaseODBC and glbPlataforma. The same rst variable later receives the
        ' state query's recordset.
        If (Not supCreateRecordset("" & _
                vbCr & "SELECT CDPAIS FROM PAIS WHERE NMPAIS = 'BRASIL'", _
                0, _
                glbDatabase, _
                glbDataBaseODBC, _
                TipoRecordset.cdodRecordsetTypeSnapshot, _
                glbPlataforma, _
                rst)) = 0 Then

            ' The country code is read by the field name cdPais and concatenated unquoted into the
            ' state query.
            intCdPais = rst("cdPais").Value

            ' parUF passes through fugAjustaCampoSQL before it is concatenated. TOP 1 keeps a
            ' single row if several UNIDADEFEDERACAO rows share the abbreviation within that
            ' country.
            If (Not supCreateRecordset("" & _
                    vbCr & "SELECT TOP 1 CDUF, ID FROM UNIDADEFEDERACAO" & _
                    vbCr & " WHERE CDPAIS = " & intCdPais & _
                    vbCr & " AND SGUF = " & fugAjustaCampoSQL(parUF, enuContainerDataType.cdodString, False), _
                    0, _
                    glbDatabase, _
                    glbDataBaseODBC, _
                    TipoRecordset.cdodRecordsetTypeSnapshot, _
                    glbPlataforma, _
                    rst)) = 0 Then

                If Not rst.EOF Then
                    ' The three-argument If evaluates only the chosen branch, so with paridUF
                    ' False only cdUF is read. The only caller in this module passes False.
                    funRetornaUF = If(paridUF, rst("ID").Value, rst("cdUF").Value)
                End If

                ' The state recordset is closed before the early exit, which returns the value set
                ' above, or 0 when the recordset was empty.
                rst.Close()

                Exit Function

            End If

        End If

' Reached on a raised error or when either recordset call does not pass its test. The result stays
' 0.
Err_Emite:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Creates PUBLICACAO_CONVERSAO, which turns the wide DIVULGACAO and DIVULGACAOCONTRATO views
    ''' back into one row per outlet, in the column shape of PUBLICACAO joined with its outlet rows.
    ''' Each wide row yields one row for every outlet kind whose dates are present, stamped with the
    ''' CDIDENTIFICADOR its source block was filtered on. The outlet is then resolved against
    ''' ORGAOOFICIALPUBLICACAO, falling back to TipoOrgaoOficialPublicacao. Both source views must
    ''' already exist, and the CREATE is issued directly, with no existence check.
    ''' </summary>
    Public Function funCriaViewPublicacao_Conversao() As Boolean

        On Error GoTo Err_Emite

        Dim intTipoOrgaoAvisoProcesso As Integer
        Dim intTipoOrgaoAvisoResultado As Integer
        ' intTipoOrgaoRelacaoConvidado stamps the quadro-aviso rows. It equals the code the
        ' QUADROAVISO blocks of the wide views filtered on: 10 for SC and 8 for any other state.
        Dim intTipoOrgaoRelacaoConvidado As Integer
        Dim intCdUF As Integer
        Dim strNmUF As String

        ' Same lookups as the other builders. The UF code is pasted into the type fallback
        ' subqueries, and the abbreviation into the constant CASE expressions and the SC test of
        ' the outlet joins.
        intCdUF = funRetornaUFTipoOrgaoOficialPublicacao()
        strNmUF = UCase(ProcuraEstadoPrefeitura())
        funCriaViewPublicacao_Conversao = False

        ' Worked values: SC gives 14, 15 and 10; SP gives 10, 11 and 8; any other state gives 9,
        ' 10 and 8. The first two repeat the Select Case in funCriaViewDivulgacao, so edital and
        ' relação rows get back the codes they were filtered on.
        Select Case strNmUF
            Case "SC"
                intTipoOrgaoAvisoProcesso = 14
                intTipoOrgaoAvisoResultado = 15
                intTipoOrgaoRelacaoConvidado = 10
            Case "SP"
                intTipoOrgaoAvisoProcesso = 10
                intTipoOrgaoAvisoResultado = 11
                intTipoOrgaoRelacaoConvidado = 8
            Case Else
                intTipoOrgaoAvisoProcesso = 9
                intTipoOrgaoAvisoResultado = 10
                intTipoOrgaoRelacaoConvidado = 8
        End Select

        ' glbSQL is rebuilt from empty, overwriting the text the previous builder left in it.
        glbSQL = Nothing
        ' The view is a UNION ALL of two SELECTs with sixteen columns in the same order. UNION ALL
        ' matches columns by position, so a new column must be added at the same place in both
        ' halves, and no duplicates are removed.
        glbSQL = glbSQL & vbCr & " CREATE VIEW PUBLICACAO_CONVERSAO  AS ("
        ' Process rows always get CODIGO_TIPO_PUBLICACAO 1, matching the DIVULGACAO filter, and
        ' leave the instrument, TERMOADITIVO and ata keys NULL.
        glbSQL = glbSQL & vbCr & "   SELECT 1 AS CODIGO_TIPO_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "    ,DC.NR_SEQUENCIAL_PUBLICACAO AS SEQUENCIA "
        glbSQL = glbSQL & vbCr & "    ,P.PKID AS ID_PROCESSO_LICITATORIO "
        glbSQL = glbSQL & vbCr & "    ,NULL AS ID_INSTRUMENTO_CONTRATUAL "
        glbSQL = glbSQL & vbCr & "    ,NULL AS ID_TERMO_ADITIVO "
        glbSQL = glbSQL & vbCr & "    ,NULL AS ANO_ATA "
        glbSQL = glbSQL & vbCr & "    ,NULL AS NUMERO_ATA "
        glbSQL = glbSQL & vbCr & "    ,NULL AS ID_TERMO_ADITIVO_ATA "
        glbSQL = glbSQL & vbCr & "    ,DC.FK_TIPO_EVENTO_TCE AS ID_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "    ,ORGAOOFICIALPUBLICACAO.ID AS ID_ORGAOOFICIALPUBLICACAO "
        ' When an ORGAOOFICIALPUBLICACAO row is found, its type id is used. Otherwise the type is
        ' looked up by the row's stamped CDIDENTIFICADOR and intCdUF. That scalar subquery must
        ' return at most one row, so TipoOrgaoOficialPublicacao needs a single row per code and
        ' UF; with none, the column is NULL.
        glbSQL = glbSQL & vbCr & "    ,CASE  "
        glbSQL = glbSQL & vbCr & "       WHEN (ORGAOOFICIALPUBLICACAO.ID_TIPOORGAOOFICIALPUBLICACAO IS NULL) "
        glbSQL = glbSQL & vbCr & "          THEN ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TipoOrgaoOficialPublicacao "
        glbSQL = glbSQL & vbCr & "                WHERE cdIdentificador = DC.cdIdentificador "
        glbSQL = glbSQL & vbCr & "                   AND cdUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "       ELSE ORGAOOFICIALPUBLICACAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "       END AS ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "    ,DC.DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "    ,DC.DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "    ,DC.DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "    ,DC.CD_FORNECEDOR"
        glbSQL = glbSQL & vbCr & "    ,ORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR"
        ' DC is the unpivot. Each branch of the inner UNION ALL renames one outlet's columns to
        ' CD_FORNECEDOR, DATA_PUBLICACAO, DATA_REMESSA and DATA_VIGENCIA, and stamps the code that
        ' outlet's block used when DIVULGACAO was built.
        glbSQL = glbSQL & vbCr & "   FROM ( "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDJORNALLOCAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALLOCALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALLOCALR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAJORNALLOCAL AS DATA_VIGENCIA "
        ' For SC the local newspaper rows are stamped 8 and otherwise 6, the same constant CASE
        ' used in DIVULGACAO, so the stamped code equals the filtered one.
        glbSQL = glbSQL & vbCr & "       ,CASE " & _
                                          fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "             WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                THEN 8 "
        glbSQL = glbSQL & vbCr & "             ELSE 6 "
        glbSQL = glbSQL & vbCr & "             END AS CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        ' COALESCE maps a missing date to 0, and 0 is never greater than 0, so a branch emits a
        ' row only when its publication or remittance date is set. Example: a process with only
        ' the local newspaper and official gazette dates filled yields two DC rows, stamped 6 and
        ' 1 outside SC.
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTJORNALLOCALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTJORNALLOCALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDJORNALGRANDECIRCULACAO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALGRANDECIRCULACAOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALGRANDECIRCULACAOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAJORNALGRANDECIRCULACAO AS DATA_VIGENCIA "
        ' Large-circulation rows are stamped 5 in every state. For SC, where DIVULGACAO accepted
        ' 5, 6 or 7, the actual code is recovered in the ORGAOOFICIALPUBLICACAO join below.
        glbSQL = glbSQL & vbCr & "       ,5 AS CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTJORNALGRANDECIRCULACAOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTJORNALGRANDECIRCULACAOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOOFICIAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTAVISODIARIOOFICIALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTAVISODIARIOOFICIALR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOOFICIAL AS DATA_VIGENCIA "
        ' The official gazette, state, code-3, electronic, court, assembly and tribunal branches
        ' are stamped with constants that mirror the fixed filters in DIVULGACAO.
        glbSQL = glbSQL & vbCr & "       ,1 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTAVISODIARIOOFICIALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTAVISODIARIOOFICIALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDORGAOOFICIALESTADO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALESTADOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALESTADOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAORGAOOFICIALESTADO AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,2 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTORGAOOFICIALESTADOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTORGAOOFICIALESTADOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDORGAOOFICIAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAORGAOOFICIAL AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,3 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTORGAOOFICIALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTORGAOOFICIALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDORGAOOFICIALELETRONICO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALELETRONICOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALELETRONICOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAORGAOOFICIALELETRONICO AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,4 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTORGAOOFICIALELETRONICOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTORGAOOFICIALELETRONICOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDMURALPUBLICO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTMURALPUBLICOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTMURALPUBLICOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAMURALPUBLICO AS DATA_VIGENCIA "
        ' The mural branch is stamped 9 for SC and 7 for other states, matching the mural filter.
        glbSQL = glbSQL & vbCr & "       ,CASE " & _
                                          fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "             WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                THEN 9 "
        glbSQL = glbSQL & vbCr & "             ELSE 7 "
        glbSQL = glbSQL & vbCr & "             END AS CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTMURALPUBLICOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTMURALPUBLICOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOJUSTICA AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOJUSTICA AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,11 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOJUSTICAP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOJUSTICAR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOASSEMBLEIA AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOASSEMBLEIAP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOASSEMBLEIAR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOASSEMBLEIA AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,12 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOASSEMBLEIAP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOASSEMBLEIAR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOOFICIALTRIBUNAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOOFICIALTRIBUNALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOOFICIALTRIBUNALR AS DATA_REMESSA "
        ' This branch reads the DTVIGENCIADIARIOELECTRIBCONTA name that DIVULGACAO exposes for the
        ' tribunal outlet.
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOELECTRIBCONTA AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,13 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOOFICIALTRIBUNALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOOFICIALTRIBUNALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOJUSTICAELETRONICO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAELETRONICOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAELETRONICOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOJUSTICAELETRONICO AS DATA_VIGENCIA "
        ' This branch is stamped 9 in every state, as in DIVULGACAO.
        glbSQL = glbSQL & vbCr & "       ,9 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOJUSTICAELETRONICOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOJUSTICAELETRONICOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        ' The last three branches have no supplier, remittance or vigência. Their NULL
        ' CD_FORNECEDOR can never satisfy the equality in the ORGAOOFICIALPUBLICACAO join, so
        ' their type id always comes from the TipoOrgaoOficialPublicacao fallback.
        glbSQL = glbSQL & vbCr & "       ,NULL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTQUADROAVISOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_VIGENCIA "
        ' The code is concatenated as a number: for SC this writes 10 AS CDIDENTIFICADOR, and for
        ' SP or any other state 8.
        glbSQL = glbSQL & vbCr & "       , " & intTipoOrgaoRelacaoConvidado & " AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        ' Only the publication date is tested, since the quadro-aviso, edital and relação blocks
        ' carry no remittance date.
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTQUADROAVISOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,NULL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTEDITALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_VIGENCIA "
        ' Edital rows are stamped 14 for SC, 10 for SP and 9 for other states.
        glbSQL = glbSQL & vbCr & "       , " & intTipoOrgaoAvisoProcesso & "  AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTEDITALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NRPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "       ,NR_SEQUENCIAL_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,FK_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "       ,NULL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTRELACAOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_VIGENCIA "
        ' Relação rows are stamped 15 for SC, 11 for SP and 10 for other states.
        glbSQL = glbSQL & vbCr & "       , " & intTipoOrgaoAvisoResultado & " AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTRELACAOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    ) AS DC "
        ' The INNER JOIN recovers the process PKID from the year, type and number carried through
        ' DIVULGACAO. A DC row whose key matches no process is dropped.
        glbSQL = glbSQL & vbCr & " INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = DC.DTANOPROCESSO "
        glbSQL = glbSQL & vbCr & "    AND P.CDTIPOPROCESSO = DC.CDTIPOPROCESSO "
        glbSQL = glbSQL & vbCr & "    AND P.NRPROCESSO = DC.NRPROCESSO "
        ' The outlet is matched on supplier and vigência date together. A NULL on either side
        ' never matches, which leaves the ORGAOOFICIALPUBLICACAO columns NULL and sends the type
        ' through the fallback lookup.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ORGAOOFICIALPUBLICACAO ON ORGAOOFICIALPUBLICACAO.CDFORNECEDOR = DC.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "    AND ORGAOOFICIALPUBLICACAO.DTVIGENCIA = DC.DATA_VIGENCIA "
        ' For SC rows stamped 5, the code to match is the first code among 5, 6 and 7 that the
        ' supplier holds for that vigência; for every other row it is the stamped code. The IS
        ' NULL alternative also accepts an outlet row whose own CDIDENTIFICADOR is NULL.
        glbSQL = glbSQL & vbCr & "    AND (ORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = (CASE WHEN DC.CDIDENTIFICADOR = 5 AND " & _
                                                                                         fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                     " = 'SC' THEN"
        ' TOP 1 has no ORDER BY, so when the supplier holds more than one of the codes 5, 6 and 7
        ' for the same vigência, the server returns any one of them.
        glbSQL = glbSQL & vbCr & "                                                     (SELECT TOP 1 OP2.CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "                                                        FROM ORGAOOFICIALPUBLICACAO OP2"
        glbSQL = glbSQL & vbCr & "                                                       WHERE OP2.CDFORNECEDOR = DC.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "                                                         AND OP2.DTVIGENCIA = DC.DATA_VIGENCIA"
        glbSQL = glbSQL & vbCr & "                                                         AND OP2.CDIDENTIFICADOR IN (5,6,7))"
        glbSQL = glbSQL & vbCr & "                                                     ELSE DC.CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "                                                END) OR ORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR IS NULL)"
        ' Second half: contract-side rows from DIVULGACAOCONTRATO, producing the same sixteen
        ' columns in the same order.
        glbSQL = glbSQL & vbCr & " UNION ALL "
        ' TPDIVULGACAO 1 to 6 maps back to CODIGO 2 to 7. A NULL TPDIVULGACAO, which comes from a
        ' CODIGO outside 2 to 7, matches no WHEN and stays NULL here.
        glbSQL = glbSQL & vbCr & " SELECT CASE TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       WHEN 1 "
        glbSQL = glbSQL & vbCr & "          THEN 2 "
        glbSQL = glbSQL & vbCr & "       WHEN 2 "
        glbSQL = glbSQL & vbCr & "          THEN 3 "
        glbSQL = glbSQL & vbCr & "       WHEN 3 "
        glbSQL = glbSQL & vbCr & "          THEN 4 "
        glbSQL = glbSQL & vbCr & "       WHEN 4 "
        glbSQL = glbSQL & vbCr & "          THEN 5 "
        glbSQL = glbSQL & vbCr & "       WHEN 5 "
        glbSQL = glbSQL & vbCr & "          THEN 6 "
        glbSQL = glbSQL & vbCr & "       WHEN 6 "
        glbSQL = glbSQL & vbCr & "          THEN 7 "
        glbSQL = glbSQL & vbCr & "       END AS CODIGO_TIPO_PUBLICACAO "
        ' Contract rows get a constant SEQUENCIA of 1 and a NULL event type, since
        ' DIVULGACAOCONTRATO carries neither.
        glbSQL = glbSQL & vbCr & "    ,1 AS SEQUENCIA "
        glbSQL = glbSQL & vbCr & "    ,PROCESSOLICITATORIO.PKID AS ID_PROCESSO_LICITATORIO "
        glbSQL = glbSQL & vbCr & "    ,IC.ID AS ID_INSTRUMENTO_CONTRATUAL "
        glbSQL = glbSQL & vbCr & "    ,TA.PKID AS ID_TERMO_ADITIVO "
        glbSQL = glbSQL & vbCr & "    ,DC.dtAnoAta AS ANO_ATA "
        glbSQL = glbSQL & vbCr & "    ,DC.nrAta AS NUMERO_ATA "
        glbSQL = glbSQL & vbCr & "    ,TAA.PKID AS ID_TERMO_ADITIVO_ATA "
        glbSQL = glbSQL & vbCr & "    ,NULL AS ID_TIPO_EVENTO_TCE "
        glbSQL = glbSQL & vbCr & "    ,ORGAOOFICIALPUBLICACAO.ID AS ID_ORGAOOFICIALPUBLICACAO "
        ' Same type resolution as in the process half, keyed on the contract branch's stamped code
        ' and intCdUF.
        glbSQL = glbSQL & vbCr & "    ,CASE  "
        glbSQL = glbSQL & vbCr & "       WHEN (ORGAOOFICIALPUBLICACAO.ID_TIPOORGAOOFICIALPUBLICACAO IS NULL) "
        glbSQL = glbSQL & vbCr & "          THEN ( "
        glbSQL = glbSQL & vbCr & "                SELECT PKID "
        glbSQL = glbSQL & vbCr & "                FROM TipoOrgaoOficialPublicacao "
        glbSQL = glbSQL & vbCr & "                WHERE cdIdentificador = DC.cdIdentificador "
        glbSQL = glbSQL & vbCr & "                   AND cdUF = " & intCdUF
        glbSQL = glbSQL & vbCr & "                ) "
        glbSQL = glbSQL & vbCr & "       ELSE ORGAOOFICIALPUBLICACAO.ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "       END AS ID_TIPOORGAOOFICIALPUBLICACAO "
        glbSQL = glbSQL & vbCr & "    ,DC.DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "    ,DC.DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "    ,DC.DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "    ,DC.CD_FORNECEDOR"
        glbSQL = glbSQL & vbCr & "    ,ORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR"
        ' Here DC carries the contract keys through every branch, so the joins below can recover
        ' the instrument, TERMOADITIVO, ATA, TERMO_ADITIVO_ATA and process rows.
        glbSQL = glbSQL & vbCr & " FROM ( "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDJORNALLOCAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALLOCALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALLOCALR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAJORNALLOCAL AS DATA_VIGENCIA "
        ' The local newspaper branch is stamped 8 for SC and 6 otherwise, as in the process half.
        glbSQL = glbSQL & vbCr & "       ,CASE " & _
                                          fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "             WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                THEN 8 "
        glbSQL = glbSQL & vbCr & "             ELSE 6 "
        glbSQL = glbSQL & vbCr & "             END AS CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTJORNALLOCALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTJORNALLOCALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDJORNALGRANDECIRCULACAO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALGRANDECIRCULACAOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTJORNALGRANDECIRCULACAOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAJORNALGRANDECIRCULACAO AS DATA_VIGENCIA "
        ' Large-circulation contract rows are again stamped 5, and the SC case is resolved in the
        ' outlet join.
        glbSQL = glbSQL & vbCr & "       ,5 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTJORNALGRANDECIRCULACAOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTJORNALGRANDECIRCULACAOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOOFICIAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTAVISODIARIOOFICIALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTAVISODIARIOOFICIALR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOOFICIAL AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,1 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTAVISODIARIOOFICIALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTAVISODIARIOOFICIALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDORGAOOFICIALESTADO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALESTADOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALESTADOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAORGAOOFICIALESTADO AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,2 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTORGAOOFICIALESTADOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTORGAOOFICIALESTADOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        ' The code-3 branch reads the cdOrgao, dtDivulgacao, dtDivulgacaoOrgaoR and
        ' dtVigenciaOrgao names that DIVULGACAOCONTRATO uses for that block. It is filtered on
        ' dtDivulgacao or dtDivulgacaoOrgaoR instead of P and R columns.
        glbSQL = glbSQL & vbCr & "       ,CDORGAO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIVULGACAO AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIVULGACAOORGAOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAORGAO AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,3 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIVULGACAO, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIVULGACAOORGAOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDORGAOOFICIALELETRONICO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALELETRONICOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTORGAOOFICIALELETRONICOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAORGAOOFICIALELETRONICO AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,4 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTORGAOOFICIALELETRONICOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTORGAOOFICIALELETRONICOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDMURALPUBLICO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTMURALPUBLICOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTMURALPUBLICOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIAMURALPUBLICO AS DATA_VIGENCIA "
        ' Mural contract rows are stamped 9 for SC and 7 otherwise.
        glbSQL = glbSQL & vbCr & "       ,CASE " & _
                                          fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                 vbCr & "             WHEN 'SC' "
        glbSQL = glbSQL & vbCr & "                THEN 9 "
        glbSQL = glbSQL & vbCr & "             ELSE 7 "
        glbSQL = glbSQL & vbCr & "             END AS CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTMURALPUBLICOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTMURALPUBLICOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOJUSTICA AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOJUSTICA AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,11 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOJUSTICAP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOJUSTICAR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOASSEMBLEIA AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOASSEMBLEIAP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOASSEMBLEIAR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOASSEMBLEIA AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,12 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOASSEMBLEIAP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOASSEMBLEIAR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOOFICIALTRIBUNAL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOOFICIALTRIBUNALP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOOFICIALTRIBUNALR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOELECTRIBCONTA AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,13 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOOFICIALTRIBUNALP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOOFICIALTRIBUNALR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,CDDIARIOJUSTICAELETRONICO AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAELETRONICOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,DTDIARIOJUSTICAELETRONICOR AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,DTVIGENCIADIARIOJUSTICAELETRONICO AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       ,9 AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTDIARIOJUSTICAELETRONICOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    OR COALESCE(DTDIARIOJUSTICAELETRONICOR, 0) > 0"
        glbSQL = glbSQL & vbCr & "    UNION ALL "
        ' The contract half has no edital or relação branch. Only the quadro-aviso branch, stamped
        ' with intTipoOrgaoRelacaoConvidado, closes the inner union.
        glbSQL = glbSQL & vbCr & "    SELECT DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,TPINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "       ,CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "       ,DTANOATA "
        glbSQL = glbSQL & vbCr & "       ,NRATA "
        glbSQL = glbSQL & vbCr & "       ,NRRESCISAO "
        glbSQL = glbSQL & vbCr & "       ,NRTERMOADITIVO "
        glbSQL = glbSQL & vbCr & "       ,TPDIVULGACAO "
        glbSQL = glbSQL & vbCr & "       ,NULL AS CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "       ,DTQUADROAVISOP AS DATA_PUBLICACAO "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_REMESSA "
        glbSQL = glbSQL & vbCr & "       ,NULL AS DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "       , " & intTipoOrgaoRelacaoConvidado & " AS CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "    FROM DIVULGACAOCONTRATO "
        glbSQL = glbSQL & vbCr & "    WHERE COALESCE(DTQUADROAVISOP, 0) > 0 "
        glbSQL = glbSQL & vbCr & "    ) AS DC "
        ' The instrument is matched on number, year, unidade gestora and type. When NRTERMOADITIVO
        ' is 0 or NULL, the type from the view is used; otherwise type 1 is required. Example: a
        ' CODIGO 4 row has tpInstrumentoContratual 3 and nrTermoAditivo 2, so the join looks for
        ' the type-1 instrument with that year and number.
        glbSQL = glbSQL & vbCr & " LEFT JOIN INSTRUMENTOCONTRATUAL IC ON IC.NRINSTRUMENTOCONTRATUAL = DC.NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "    AND IC.DTANOINSTRUMENTOCONTRATUAL = DC.DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "    AND IC.TPINSTRUMENTOCONTRATUAL = CASE WHEN COALESCE(DC.NRTERMOADITIVO, 0) = 0 THEN DC.TPINSTRUMENTOCONTRATUAL ELSE 1 END"
        glbSQL = glbSQL & vbCr & "    AND IC.CDUNIDADEGESTORA = DC.CDUNIDADEGESTORA "
        ' TERMOADITIVO is matched on the instrument key plus NRTERMOADITIVO. Rows carrying
        ' nrTermoAditivo 0 match only a TERMOADITIVO row numbered 0 for that instrument.
        glbSQL = glbSQL & vbCr & " LEFT JOIN TERMOADITIVO TA ON TA.DTANOINSTRUMENTOCONTRATUAL = DC.DTANOINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "    AND TA.NRINSTRUMENTOCONTRATUAL = DC.NRINSTRUMENTOCONTRATUAL "
        glbSQL = glbSQL & vbCr & "    AND TA.CDUNIDADEGESTORA = DC.CDUNIDADEGESTORA "
        glbSQL = glbSQL & vbCr & "    AND TA.NRTERMOADITIVO = DC.NRTERMOADITIVO "
        ' ATA is matched on the year and number carried through DC. The contract view uses 0 for
        ' both when there is no ata, so those rows match only an ATA keyed by zeros.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ATA ON ATA.DTANOATA = DC.DTANOATA "
        glbSQL = glbSQL & vbCr & "    AND ATA.NRATA = DC.NRATA "
        ' Each process key column is chosen by its own CASE: from ATA when that column is
        ' non-zero, otherwise from the instrument. As an INNER JOIN this drops every row for which
        ' neither source yields a matching process, for example a row with no ata and no
        ' instrument match, where both sides are NULL.
        glbSQL = glbSQL & vbCr & " INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.DTANOPROCESSO = CASE WHEN COALESCE(ATA.DTANOPROCESSO, 0) = 0 THEN IC.DTANOPROCESSO ELSE ATA.DTANOPROCESSO END"
        glbSQL = glbSQL & vbCr & "  AND PROCESSOLICITATORIO.CDTIPOPROCESSO = CASE WHEN COALESCE(ATA.CDTIPOPROCESSO, 0) = 0 THEN IC.CDTIPOPROCESSO ELSE ATA.CDTIPOPROCESSO END"
        glbSQL = glbSQL & vbCr & "  AND PROCESSOLICITATORIO.NRPROCESSO = CASE WHEN COALESCE(ATA.NRPROCESSO, 0) = 0 THEN IC.NRPROCESSO ELSE ATA.NRPROCESSO END"
        ' TERMO_ADITIVO_ATA is matched on ata year, ata number and NRTERMOADITIVO. Its PKID
        ' becomes ID_TERMO_ADITIVO_ATA, which is NULL when no row matches.
        glbSQL = glbSQL & vbCr & " LEFT JOIN TERMO_ADITIVO_ATA TAA ON TAA.DT_ANO_ATA = DC.DTANOATA "
        glbSQL = glbSQL & vbCr & "    AND TAA.NR_ATA = DC.NRATA "
        glbSQL = glbSQL & vbCr & "    AND TAA.NR_TERMO_ADITIVO = DC.NRTERMOADITIVO"
        ' Outlet matching works as in the process half, including the SC special case for rows
        ' stamped 5 and the IS NULL alternative.
        glbSQL = glbSQL & vbCr & " LEFT JOIN ORGAOOFICIALPUBLICACAO ON ORGAOOFICIALPUBLICACAO.CDFORNECEDOR = DC.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "  AND ORGAOOFICIALPUBLICACAO.DTVIGENCIA = DC.DATA_VIGENCIA "
        glbSQL = glbSQL & vbCr & "  AND (ORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR = (CASE WHEN DC.CDIDENTIFICADOR = 5 AND " & _
                                                                                       fugAjustaCampoSQL(strNmUF, enuContainerDataType.cdodString, False) & _
                                   " = 'SC' THEN"
        glbSQL = glbSQL & vbCr & "                                                     (SELECT TOP 1 OP2.CDIDENTIFICADOR"
        glbSQL = glbSQL & vbCr & "                                                        FROM ORGAOOFICIALPUBLICACAO OP2"
        glbSQL = glbSQL & vbCr & "                                                       WHERE OP2.CDFORNECEDOR = DC.CD_FORNECEDOR "
        glbSQL = glbSQL & vbCr & "                                                         AND OP2.DTVIGENCIA = DC.DATA_VIGENCIA"
        glbSQL = glbSQL & vbCr & "                                                         AND OP2.CDIDENTIFICADOR IN (5,6,7))"
        glbSQL = glbSQL & vbCr & "                                                     ELSE DC.CDIDENTIFICADOR "
        glbSQL = glbSQL & vbCr & "                                                END) OR ORGAOOFICIALPUBLICACAO.CDIDENTIFICADOR IS NULL)"
        ' Closes the view body opened after AS; the inner DC unions, their joins and the outer
        ' UNION ALL all sit inside it.
        glbSQL = glbSQL & vbCr & "   )"

        ' A successful CREATE returns True. A False result reaches the handler, and the function
        ' returns False.
        If supExecutaSQL(glbSQL, _
                         0, _
                         glbDataBaseODBC) Then

            funCriaViewPublicacao_Conversao = True

            Exit Function

        End If

' Any raised error, including one reported by the server for the CREATE statement, ends here with
' the result still False.
Err_Emite:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

End Module
