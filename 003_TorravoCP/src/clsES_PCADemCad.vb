' Produces a report of additional budget credits for one management unit, a group of units or all
' units, and returns it as an ADO recordset. InitDatabase hands an INI path to the shared globals
' object for database setup. The report methods then read global state: glbSnapShot for lookups,
' and glbExercicio, glbPrefixoPPA and glbDatabaseMvtoODBC for the main query.
' RecordSetDemonstrativoCreditoAdicional resolves the unit codes into a parenthesised SQL list.
' subGeraDemonstrativoCreditoAdicional runs the query text built by funMontaConsultaSQL and copies
' each positive-valued row into a container, which the public method converts to a recordset.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ADODB
Imports VBLibrary
Imports VBLibrary.ADODBHelper
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.Constantes

''' <summary>
''' ProgIdAttribute registers the class for COM creation under the given identifier, so late-bound
''' callers create it by that name.
''' </summary>
<ProgIdAttribute("CPRel.clsES_PCADemCad"), VB6AnnotationAttribute(GlobalClass:=True), VB6ObjectAttribute("CPRel.clsES_PCADemCad")> _
Public Class clsES_PCADemCad
    ''' <summary>
    ''' Used only by InitDatabase to set up the database connection that the report methods rely on.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Forwards the INI path together with fixed flags and the prefecture system type. The function
    ''' declares no return type and assigns no result, so callers get Nothing back.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        Call objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.TP_PREFEITURA, True)
    End Function

    ''' <summary>
    ''' The result is written to the ByRef parListaContas. If any of the unit lookups fails, the sub
    ''' exits early and leaves that argument as the caller passed it. parMesInicial and parMesFinal
    ''' are handed on unchanged to the query builder.
    ''' </summary>
    Public Sub RecordSetDemonstrativoCreditoAdicional(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUG As Integer, ByRef parListaContas As ADODB.Recordset, ByVal parListaContasFonte As ADODB.Recordset)

        Dim objContainerToRecordSet As New clsContainerToADORecordSet
        Dim vlUGs As String = ""
        Dim objContainer As New clsContainer

        ' 9999 is the sentinel for "all units". Any other value first goes through a lookup in
        ' UNIDADEGESTORA, and a failed query there ends the sub.
        If parUG <> 9999 Then
            If Not supCreateRecordset("SELECT dsUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = " & parUG) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                Call Trim(glbSnapShot.fields("dsUnidadeGestora").Value)
            End If

        End If

        If parUG = 9999 Then
            ' Collects every unit code below 8000 into a comma-separated list. For example, rows
            ' 1, 2 and 5 give "1,2,5", which is parenthesised further down.
            If Not supCreateRecordset("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000") Then
                Exit Sub
            End If

            Do While Not glbSnapShot.EOF
                ' A separator is added only once the list already has content, so the list never
                ' starts with a comma.
                If Not Trim(vlUGs) = "" Then
                    vlUGs &= ","
                End If
                vlUGs &= glbSnapShot.fields("cdUnidadeGestora").Value
                glbSnapShot.MoveNext()
            Loop

        Else
            ' A value other than 9999 is also tried as a group code. The group's stored
            ' inGrupoUnidadeGestora text is used as the list exactly as stored.
            If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parUG) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                vlUGs = glbSnapShot.fields("inGrupoUnidadeGestora").Value
            Else
                ' When no group matches, the code is treated as a single unit and wrapped as
                ' "(code)".
                vlUGs = "(" & parUG & ")"
            End If
        End If

        ' The query inserts this text directly after "IN", so it must be parenthesised. Text that
        ' already contains "(" is left alone. For example, "3,7" becomes "(3,7)" and "(3,7)" stays
        ' as it is.
        vlUGs = IIf(InStr(1, vlUGs, "(") = 0, "(" & vlUGs & ")", vlUGs)

        Call subGeraDemonstrativoCreditoAdicional(parMesInicial, parMesFinal, vlUGs, objContainer)

        ' If no row passed the filters, one blank row is inserted. The caller then receives a
        ' recordset with a single row of unset fields instead of an empty one.
        If objContainer.EOF Then
            objContainer.Insert()
        End If
        parListaContas = objContainerToRecordSet.Convert(objContainer, False)

        objContainerToRecordSet = Nothing

    End Sub

    ''' <summary>
    ''' Builds the full SQL text. An inner derived table named DEMCAD produces one row per credit
    ''' movement. The outer query groups identical descriptive columns, sums their movement values
    ''' and drops groups in which any required column is null. parUG must already be a parenthesised
    ''' list.
    ''' </summary>
    Private Function funMontaConsultaSQL(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUG As String) As String
        Dim strConsultaSQL As String
        Dim vlDtUltDiaMes As Date

        strConsultaSQL = ""

        vlDtUltDiaMes = fugRetornaUltimoDiaMes("01/" & parMesFinal & "/" & glbExercicio)

        strConsultaSQL &= " SELECT  "
        strConsultaSQL &= "  NumeroLeiAutorizativa    "
        strConsultaSQL &= "  ,AnoLeiAutorizativa   "
        strConsultaSQL &= "  ,DataPublicacaoLeiAutorizativa    "
        strConsultaSQL &= "  ,DispositivoLegalAberturaCreditoAdicional "
        strConsultaSQL &= "  ,TipoLeiAutorizativa  "
        ' Rounds the fixed value to two decimals. The GROUP BY uses the unrounded inner column, so
        ' rows that differ only past the second decimal stay in separate groups.
        strConsultaSQL &= "  ,ROUND(ValorFixadoAberturaCreditoAdicional, 2) ValorFixadoAberturaCreditoAdicional "
        strConsultaSQL &= "  ,NumeroAtoOficial  "
        strConsultaSQL &= "  ,AnoAtoOficial  "
        strConsultaSQL &= "  ,DataPublicacaoAtoOficial   "
        strConsultaSQL &= "  ,TipoAtoOficial    "
        strConsultaSQL &= "  ,TipoCreditoAdicional    "
        strConsultaSQL &= "  ,TipoFonteRecursos    "
        strConsultaSQL &= "  ,TipoAtualizacao   "
        strConsultaSQL &= "  ,CodigoUnidadeGestora    "
        strConsultaSQL &= "  ,CodigoOrgao    "
        strConsultaSQL &= "  ,CodigoUnidadeOrcamentaria  "
        strConsultaSQL &= "  ,CodigoFuncao   "
        strConsultaSQL &= "  ,CodigoSubFuncao   "
        strConsultaSQL &= "  ,CodigoPrograma    "
        ' Keeps only the first four characters of the action code built in the inner query.
        strConsultaSQL &= "  ,Substring(CodigoAcao, 1, 4) CodigoAcao "
        strConsultaSQL &= "  ,CategoriaEconomicaDespesa  "
        strConsultaSQL &= "  ,GrupoNaturezaDespesa    "
        strConsultaSQL &= "  ,ModalidadeAplicacao  "
        strConsultaSQL &= "  ,ElementoDespesa   "
        strConsultaSQL &= "  ,CodigoGrupoFonteDestinacaoRecursos  "
        strConsultaSQL &= "  ,CodigoEspecificacaoFonteDestinacaoRecursos"
        strConsultaSQL &= "  ,CodigoDetalhamentoFonteDestinacaoRecursos"
        ' Rows sharing every descriptive column collapse into one row, and their net movement
        ' values are added together.
        strConsultaSQL &= "  ,ROUND(SUM(ValorAtualizacao), 2) ValorAtualizacao "
        strConsultaSQL &= " FROM  "
        strConsultaSQL &= " ( "
        strConsultaSQL &= " SELECT "
        ' The law number is the first five characters of the legal basis description, with
        ' trailing spaces trimmed.
        strConsultaSQL &= "        RTRIM(SubString(Fundamento.DESCRICAO, 1, 5)) AS NumeroLeiAutorizativa,  "
        ' When the legal basis points to an authorising law through ID_LEI_AUTORIZATIVA, that
        ' law's creation year is used. Otherwise the basis's own creation year is used.
        strConsultaSQL &= "        Year((CASE WHEN Fundamento.ID_LEI_AUTORIZATIVA IS NOT NULL THEN (SELECT F.DT_CRIACAO AS dtLei FROM " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL F WHERE F.ID = Fundamento.ID_LEI_AUTORIZATIVA) ELSE Fundamento.DT_CRIACAO END)) AS AnoLeiAutorizativa,  "
        ' Style 111 formats the date as yyyy/mm/dd. The first ten characters are kept and the
        ' slashes become hyphens, giving yyyy-mm-dd. The same referenced-law fallback as the year
        ' applies.
        strConsultaSQL &= "        REPLACE(Substring (CONVERT (CHAR, (CASE WHEN Fundamento.ID_LEI_AUTORIZATIVA IS NOT NULL THEN (SELECT F.DT_PUBLICACAO AS dtPublicaoLei FROM " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL F WHERE F.ID = Fundamento.ID_LEI_AUTORIZATIVA) ELSE Fundamento.DT_PUBLICACAO END), 111), 1, 10), '/', '-') AS DataPublicacaoLeiAutorizativa,  "
        strConsultaSQL &= "        CASE  "
        ' Type 1 is given when the law number plus its date text equals the number plus date of
        ' the approval law in ParametrosOrcamento. Every other law gets type 2. The subquery on
        ' ParametrosOrcamento must return a single row.
        strConsultaSQL &= "              WHEN RTRIM(SubString(Fundamento.DESCRICAO, 1, 5)) + CONVERT(CHAR, (CASE WHEN Fundamento.ID_LEI_AUTORIZATIVA IS NOT NULL THEN (SELECT F.DT_CRIACAO AS dtLei FROM " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL F WHERE F.ID = Fundamento.ID_LEI_AUTORIZATIVA) ELSE Fundamento.DT_CRIACAO END), 111 ) = (select X.nrLeiAprovacao + CONVERT(CHAR,X.dtLeiAprovacao,111 ) LOA from ParametrosOrcamento X) THEN 1  "
        strConsultaSQL &= "              ELSE 2  "
        strConsultaSQL &= "        END as TipoLeiAutorizativa,  "
        ' A null legal provision text becomes a single space, so it passes the outer NOT NULL
        ' filter.
        strConsultaSQL &= "        (SELECT Coalesce(txtDispositivoLegalAberturaCreditoAdicional, ' ') txtDispositivoLegalAberturaCreditoAdicional FROM ParametrosOrcamento) DispositivoLegalAberturaCreditoAdicional, "
        ' The fixed value is the total budgeted amount across the selected units, scaled by the
        ' credit limit percentage divided by 100. For example, a limit of 20 multiplies the total
        ' by 20/100. It repeats the same value on every row for that unit list.
        strConsultaSQL &= "        COALESCE((select SUM(vlOrcado) from SALDODESPESA  "
        strConsultaSQL &= "        WHERE SALDODESPESA.cdUnidadeGestora IN " & parUG
        strConsultaSQL &= "        ),0) * (COALESCE((select pcLimiteCreditoLOA from ParametrosMovimento),1) / 100) AS ValorFixadoAberturaCreditoAdicional,  "
        strConsultaSQL &= "        Fundamento.NR_FUNDAMENTO_LEGAL AS NumeroAtoOficial,  "
        ' The act year comes from the publication date and falls back to the creation date when
        ' publication is null.
        strConsultaSQL &= "        Year (case when Fundamento.DT_PUBLICACAO is not null then DT_PUBLICACAO else DT_CRIACAO end) AS AnoAtoOficial,"
        strConsultaSQL &= "        Replace (Substring (CONVERT (CHAR, (case when Fundamento.DT_PUBLICACAO is not null then Fundamento.DT_PUBLICACAO else Fundamento.DT_CRIACAO end), 111), 1, 10), '/', '-')                        AS DataPublicacaoAtoOficial,"
        ' Type 1 stays 1. Every other type, including null, is reported as 2.
        strConsultaSQL &= "        CASE WHEN Fundamento.TIPO = 1 THEN Fundamento.TIPO ELSE 2 END AS TipoAtoOficial,  "
        strConsultaSQL &= "        Fundamento.TIPO_CREDITO AS TipoCreditoAdicional,  "
        ' Ementa codes 10 and 98 produce an empty source type. Any other code is turned into text.
        strConsultaSQL &= "        CASE WHEN Ementa.CD_EMENTA NOT IN (10, 98) THEN CAST(Ementa.CD_EMENTA as Varchar) ELSE '' END AS TipoFonteRecursos,  "
        strConsultaSQL &= "        CASE  "
        ' Type 409 maps to 1. A 403 or 404 movement that matches the first movement of its kind
        ' for the same unit and expense maps to 3. All other 402, 403 and 404 movements map to 2.
        strConsultaSQL &= "              WHEN Movimento.cdTipoMovimento IN (409) THEN 1  "
        strConsultaSQL &= "              WHEN Movimento.cdTipoMovimento = 403 AND Movimento.nrSequencia = PrimeiroMovto403.nrSequencia and Movimento.cdUnidadeGestora = PrimeiroMovto403.cdUnidadeGestora and Movimento.cdDespesa = PrimeiroMovto403.cdDespesa THEN 3 "
        strConsultaSQL &= "         WHEN Movimento.cdTipoMovimento = 404 AND Movimento.nrSequencia = PrimeiroMovto404.nrSequencia and Movimento.cdUnidadeGestora = PrimeiroMovto404.cdUnidadeGestora and Movimento.cdDespesa = PrimeiroMovto404.cdDespesa THEN 3 "
        strConsultaSQL &= "         WHEN Movimento.cdTipoMovimento IN (402, 403,404) THEN 2 "
        strConsultaSQL &= "         ELSE -1 "
        strConsultaSQL &= "        END AS TipoAtualizacao,  "
        strConsultaSQL &= "        UG.TC_nrRegistro AS CodigoUnidadeGestora,  "
        strConsultaSQL &= "        Despesa.cdOrgao AS CodigoOrgao,  "
        strConsultaSQL &= "        Despesa.cdUnidade AS CodigoUnidadeOrcamentaria,  "
        strConsultaSQL &= "        Despesa.cdFuncao AS CodigoFuncao,  "
        strConsultaSQL &= "        Despesa.cdPrograma AS CodigoSubFuncao,  "
        strConsultaSQL &= "        Despesa.cdSubprograma AS CodigoPrograma,  "
        ' The action code is the destination code followed by the project and subproject codes,
        ' each zero-padded to three digits. For example, destination 1, project 7 and subproject
        ' 12 give "1007012", which the outer query then cuts to "1007".
        strConsultaSQL &= "        CONVERT (VARCHAR, DESPESA.cdDestino) "
        strConsultaSQL &= "                   + RIGHT ( '000' + CONVERT ( VARCHAR, DESPESA.cdProjetoAtividade ), 3 ) "
        strConsultaSQL &= "                   + RIGHT ( '000' + CONVERT ( VARCHAR, DESPESA.cdSubprojetoSubatividade ), 3 ) AS CodigoAcao "
        ' The same expense nature code is passed to funRetornaNivel with levels 1 to 4, filling
        ' the four classification columns.
        strConsultaSQL &= "        , dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) AS CategoriaEconomicaDespesa  "
        strConsultaSQL &= "        , dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) AS GrupoNaturezaDespesa  "
        strConsultaSQL &= "        , dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) AS ModalidadeAplicacao  "
        strConsultaSQL &= "        , dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,4) AS ElementoDespesa  "
        strConsultaSQL &= "        , Despesa.cdFonteRecurso AS CodigoGrupoFonteDestinacaoRecursos  "
        ' From exercise 2017 onward, the application code text is split. Its first three
        ' characters become the specification and its last four become the detail, so "1234567"
        ' gives "123" and "4567". Earlier exercises get empty strings.
        If glbExercicio >= 2017 Then
            strConsultaSQL &= "     , LEFT (Convert(VARCHAR, " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdaplicacao)),3) CodigoEspecificacaoFonteDestinacaoRecursos "
            strConsultaSQL &= "     , RIGHT(Convert(VARCHAR, " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdaplicacao)),4) CodigoDetalhamentoFonteDestinacaoRecursos"
        Else
            strConsultaSQL &= "     , '' CodigoEspecificacaoFonteDestinacaoRecursos"
            strConsultaSQL &= "     , '' CodigoDetalhamentoFonteDestinacaoRecursos"
        End If
        strConsultaSQL &= "        , vlMovimentoLiquido AS ValorAtualizacao "

        ' The legal basis tables live in the PPA database named by glbPrefixoPPA, reached here
        ' through three-part names.
        strConsultaSQL &= " FROM " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL Fundamento "
        strConsultaSQL &= "        INNER JOIN " & glbPrefixoPPA & "PPA.dbo.EMENTA_FUNDAMENTO_LEGAL Ementa ON Ementa.ID = Fundamento.ID_EMENTA_FUNDAMENTO_LEGAL "
        ' Restricts the legal bases to the units in the parenthesised list.
        strConsultaSQL &= "        INNER JOIN unidadeGestora UG ON UG.cdUnidadeGestora = Fundamento.CD_UNIDADE_GESTORA "
        strConsultaSQL &= "                                     AND UG.cdUnidadeGestora IN " & parUG
        ' Each credit movement's value is reduced by the sum of its reversals, which are found by
        ' pointing back through nrSequenciaSistema. The reversal type is 410 for 409 and the
        ' original type plus 4 otherwise, so 402 maps to 406. For example, a 403 of 1000 with
        ' reversals totalling 300 nets to 700.
        strConsultaSQL &= "        INNER JOIN (SELECT cdUnidadeGestora, nrSequencia, cdDespesa, idFundamentoLegal, nrFundamentoLegal, cdTipoMovimento "
        strConsultaSQL &= "                           , vlMovimento - COALESCE((SELECT SUM(vlMovimento)  "
        strConsultaSQL &= "                       FROM Movimento MovEstorno  "
        strConsultaSQL &= "                       WHERE MovEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        strConsultaSQL &= "                          AND MovEstorno.nrSequenciaSistema = Movimento.nrSequencia "
        strConsultaSQL &= "                          AND MovEstorno.cdTipoMovimento = CASE WHEN Movimento.cdTipoMovimento = 409 THEN 410 ELSE Movimento.cdTipoMovimento + 4 END),0) as vlMovimentoLiquido "
        strConsultaSQL &= "                            FROM Movimento "
        strConsultaSQL &= "                            WHERE cdTipoMovimento IN (402,403,404, 409)) Movimento  "
        ' Movements link to their legal basis by basis type, basis number and unit together.
        strConsultaSQL &= "             ON Movimento.idFundamentoLegal  = Fundamento.TIPO   "
        strConsultaSQL &= "               AND Movimento.nrFundamentoLegal = Fundamento.NR_FUNDAMENTO_LEGAL  "
        strConsultaSQL &= "                 AND Movimento.cdUnidadeGestora = Fundamento.CD_UNIDADE_GESTORA  "
        strConsultaSQL &= "     INNER JOIN DATAVIEW_DESPESA DESPESA ON DESPESA.cdUnidadeGestora = Movimento.cdUnidadeGestora and Despesa.cdDespesa = Movimento.cdDespesa  "
        ' Left join to the 403 movement whose sequence is the one returned by the TOP 1 subquery
        ' for the same unit and expense. Other 403 rows get nulls here and fall into update type
        ' 2.
        strConsultaSQL &= "        LEFT JOIN ( "
        strConsultaSQL &= "      "
        strConsultaSQL &= "        SELECT dtMovimento, cdUnidadeGestora, "
        strConsultaSQL &= "           cdDespesa, "
        strConsultaSQL &= "           nrSequencia "
        strConsultaSQL &= "        FROM   Movimento "
        strConsultaSQL &= "        WHERE  cdTipoMovimento = 403 "
        strConsultaSQL &= "           and nrSequencia = ( "
        strConsultaSQL &= "           SELECT top 1 "
        strConsultaSQL &= "                 nrSequencia "
        strConsultaSQL &= "           FROM   Movimento Mov1 "
        strConsultaSQL &= "           WHERE  Mov1.cdTipoMovimento = 403 "
        strConsultaSQL &= "           AND Mov1.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        strConsultaSQL &= "           AND Mov1.cdDespesa = Movimento.cdDespesa "
        strConsultaSQL &= "           )   "
        strConsultaSQL &= "     ) PrimeiroMovto403 "
        strConsultaSQL &= "                     ON PrimeiroMovto403.cdUnidadeGestora = Movimento.cdUnidadeGestora  "
        strConsultaSQL &= "                     AND PrimeiroMovto403.nrSequencia = Movimento.nrSequencia "
        ' Same lookup for type 404, used to pick out update type 3 for 404 movements.
        strConsultaSQL &= "        LEFT JOIN ( "
        strConsultaSQL &= "              SELECT dtMovimento, cdUnidadeGestora, "
        strConsultaSQL &= "           cdDespesa, "
        strConsultaSQL &= "           nrSequencia "
        strConsultaSQL &= "        FROM   Movimento "
        strConsultaSQL &= "        WHERE  cdTipoMovimento = 404 "
        strConsultaSQL &= "           and nrSequencia = ( "
        strConsultaSQL &= "           SELECT top 1 "
        strConsultaSQL &= "                 nrSequencia "
        strConsultaSQL &= "           FROM   Movimento Mov1 "
        strConsultaSQL &= "           WHERE  Mov1.cdTipoMovimento = 404 "
        strConsultaSQL &= "           AND Mov1.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        strConsultaSQL &= "           AND Mov1.cdDespesa = Movimento.cdDespesa "
        strConsultaSQL &= "           )   "
        strConsultaSQL &= "     ) PrimeiroMovto404 "
        strConsultaSQL &= "                     ON PrimeiroMovto404.cdUnidadeGestora = Movimento.cdUnidadeGestora  "
        strConsultaSQL &= "                      AND PrimeiroMovto404.nrSequencia = Movimento.nrSequencia "
        strConsultaSQL &= " ) DEMCAD "
        strConsultaSQL &= " GROUP BY  "
        strConsultaSQL &= "  NumeroLeiAutorizativa    "
        strConsultaSQL &= "  ,AnoLeiAutorizativa   "
        strConsultaSQL &= "  ,DataPublicacaoLeiAutorizativa    "
        strConsultaSQL &= "  ,DispositivoLegalAberturaCreditoAdicional "
        strConsultaSQL &= "  ,TipoLeiAutorizativa  "
        strConsultaSQL &= "  ,ValorFixadoAberturaCreditoAdicional    "
        strConsultaSQL &= "  ,NumeroAtoOficial  "
        strConsultaSQL &= "  ,AnoAtoOficial  "
        strConsultaSQL &= "  ,DataPublicacaoAtoOficial   "
        strConsultaSQL &= "  ,TipoAtoOficial    "
        strConsultaSQL &= "  ,TipoCreditoAdicional    "
        strConsultaSQL &= "  ,TipoFonteRecursos    "
        strConsultaSQL &= "  ,TipoAtualizacao   "
        strConsultaSQL &= "  ,CodigoUnidadeGestora    "
        strConsultaSQL &= "  ,CodigoOrgao    "
        strConsultaSQL &= "  ,CodigoUnidadeOrcamentaria  "
        strConsultaSQL &= "  ,CodigoFuncao   "
        strConsultaSQL &= "  ,CodigoSubFuncao   "
        strConsultaSQL &= "  ,CodigoPrograma    "
        strConsultaSQL &= "  ,CodigoAcao  "
        strConsultaSQL &= "  ,CategoriaEconomicaDespesa  "
        strConsultaSQL &= "  ,GrupoNaturezaDespesa    "
        strConsultaSQL &= "  ,ModalidadeAplicacao  "
        strConsultaSQL &= "  ,ElementoDespesa   "
        strConsultaSQL &= "  ,CodigoGrupoFonteDestinacaoRecursos     "
        strConsultaSQL &= "  ,CodigoEspecificacaoFonteDestinacaoRecursos"
        strConsultaSQL &= "  ,CodigoDetalhamentoFonteDestinacaoRecursos"
        ' Drops every group that has a null in any listed column. The two source detail columns
        ' are not checked, and the empty strings used before 2017 are not null anyway.
        strConsultaSQL &= "  Having "
        strConsultaSQL &= "  NumeroLeiAutorizativa Is Not Null "
        strConsultaSQL &= "  AND AnoLeiAutorizativa IS NOT NULL"
        strConsultaSQL &= "  AND DataPublicacaoLeiAutorizativa IS NOT NULL "
        strConsultaSQL &= "  AND DispositivoLegalAberturaCreditoAdicional IS NOT NULL "
        strConsultaSQL &= "  AND TipoLeiAutorizativa IS NOT NULL "
        strConsultaSQL &= "  AND ValorFixadoAberturaCreditoAdicional IS NOT NULL "
        strConsultaSQL &= "  AND NumeroAtoOficial IS NOT NULL "
        strConsultaSQL &= "  AND AnoAtoOficial IS NOT NULL "
        strConsultaSQL &= "  AND DataPublicacaoAtoOficial IS NOT NULL "
        strConsultaSQL &= "  AND TipoAtoOficial IS NOT NULL "
        strConsultaSQL &= "  AND TipoCreditoAdicional IS NOT NULL "
        strConsultaSQL &= "  AND TipoFonteRecursos IS NOT NULL "
        strConsultaSQL &= "  AND TipoAtualizacao IS NOT NULL "
        strConsultaSQL &= "  AND CodigoUnidadeGestora IS NOT NULL "
        strConsultaSQL &= "  AND CodigoOrgao IS NOT NULL "
        strConsultaSQL &= "  AND CodigoUnidadeOrcamentaria IS NOT NULL "
        strConsultaSQL &= "  AND CodigoFuncao IS NOT NULL "
        strConsultaSQL &= "  AND CodigoSubFuncao IS NOT NULL "
        strConsultaSQL &= "  AND CodigoPrograma IS NOT NULL "
        strConsultaSQL &= "  AND CodigoAcao IS NOT NULL "
        strConsultaSQL &= "  AND CategoriaEconomicaDespesa IS NOT NULL "
        strConsultaSQL &= "  AND GrupoNaturezaDespesa IS NOT NULL "
        strConsultaSQL &= "  AND ModalidadeAplicacao IS NOT NULL "
        strConsultaSQL &= "  AND ElementoDespesa IS NOT NULL "
        strConsultaSQL &= "  AND CodigoGrupoFonteDestinacaoRecursos IS NOT NULL "

        funMontaConsultaSQL = strConsultaSQL
    End Function

    ''' <summary>
    ''' Defines the container's 29 typed fields and then fills one row per query row whose net value
    ''' is positive. The fields are added even when the query fails, so the caller still converts a
    ''' container that has a known layout.
    ''' </summary>
    Private Sub subGeraDemonstrativoCreditoAdicional(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUG As String, ByVal parListaContas As clsContainer)
        Dim rstDadosXML As DAORecordset
        Dim vlLinha As Short

        With parListaContas
            .AddField("IdNumRegistro", enuContainerDataType.ConInteger)
            .AddField("NumeroLeiAutorizativa", enuContainerDataType.ConString)
            .AddField("AnoLeiAutorizativa", enuContainerDataType.ConInteger)
            .AddField("DataPublicacaoLeiAutorizativa", enuContainerDataType.ConString)
            .AddField("TipoLeiAutorizativa", enuContainerDataType.ConInteger)
            .AddField("DispositivoLegalAberturaCreditoAdicional", enuContainerDataType.ConString)
            .AddField("ValorFixadoAberturaCreditoAdicional", enuContainerDataType.ConCurrency)
            .AddField("NumeroAtoOficial", enuContainerDataType.ConString)
            .AddField("AnoAtoOficial", enuContainerDataType.ConInteger)
            .AddField("DataPublicacaoAtoOficial", enuContainerDataType.ConString)
            .AddField("TipoAtoOficial", enuContainerDataType.ConInteger)
            .AddField("TipoCreditoAdicional", enuContainerDataType.ConInteger)
            .AddField("TipoFonteRecursos", enuContainerDataType.ConInteger)
            .AddField("TipoAtualizacao", enuContainerDataType.ConInteger)
            .AddField("CodigoUnidadeGestora", enuContainerDataType.ConString)
            .AddField("CodigoOrgao", enuContainerDataType.ConString)
            .AddField("CodigoUnidadeOrcamentaria", enuContainerDataType.ConString)
            .AddField("CodigoFuncao", enuContainerDataType.ConString)
            .AddField("CodigoSubFuncao", enuContainerDataType.ConString)
            .AddField("CodigoPrograma", enuContainerDataType.ConString)
            .AddField("CodigoAcao", enuContainerDataType.ConString)
            .AddField("CategoriaEconomicaDespesa", enuContainerDataType.ConInteger)
            .AddField("GrupoNaturezaDespesa", enuContainerDataType.ConInteger)
            .AddField("ModalidadeAplicacao", enuContainerDataType.ConInteger)
            .AddField("ElementoDespesa", enuContainerDataType.ConInteger)
            .AddField("CodigoGrupoFonteDestinacaoRecursos", enuContainerDataType.ConInteger)
            .AddField("CodigoEspecificacaoFonteDestinacaoRecursos", enuContainerDataType.ConString)
            .AddField("CodigoDetalhamentoFonteDestinacaoRecursos", enuContainerDataType.ConString)
            .AddField("ValorAtualizacao", enuContainerDataType.ConCurrency)
        End With

        ' Runs the query against the movement environment. When it fails, no rows are added and
        ' the recordset is not closed.
        If supConsultaSQL(funMontaConsultaSQL(parMesInicial, parMesFinal, parUG), enuAmbiente.amMvto, glbDatabaseMvtoODBC, rstDadosXML) Then
            ' Numbering starts at 1 and advances only for rows that are kept, so IdNumRegistro has
            ' no gaps.
            vlLinha = 1
            Do While Not rstDadosXML.EOF
                ' Rows with zero or negative net value are skipped, such as credits fully
                ' cancelled by reversals.
                If rstDadosXML("ValorAtualizacao").Value > 0 Then
                    parListaContas.Insert()

                    parListaContas.FieldByName("IdNumRegistro").AsInteger = vlLinha
                    parListaContas.FieldByName("NumeroLeiAutorizativa").AsString = rstDadosXML("NumeroLeiAutorizativa").Value
                    parListaContas.FieldByName("AnoLeiAutorizativa").AsInteger = rstDadosXML("AnoLeiAutorizativa").Value
                    parListaContas.FieldByName("DataPublicacaoLeiAutorizativa").AsString = rstDadosXML("DataPublicacaoLeiAutorizativa").Value
                    parListaContas.FieldByName("TipoLeiAutorizativa").AsInteger = rstDadosXML("TipoLeiAutorizativa").Value
                    parListaContas.FieldByName("DispositivoLegalAberturaCreditoAdicional").AsString = rstDadosXML("DispositivoLegalAberturaCreditoAdicional").Value
                    parListaContas.FieldByName("ValorFixadoAberturaCreditoAdicional").AsCurrency = rstDadosXML("ValorFixadoAberturaCreditoAdicional").Value
                    ' Only the part before the first "/" is kept, so "123/45" becomes "123". The
                    ' check tests the field object, not its value.
                    If Not (rstDadosXML("NumeroAtoOficial")) Is Nothing Then
                        parListaContas.FieldByName("NumeroAtoOficial").AsString = VB6Methods.Split6(rstDadosXML("NumeroAtoOficial").Value, "/", -1, CompareMethod.Binary)(0)
                    End If
                    parListaContas.FieldByName("AnoAtoOficial").AsInteger = rstDadosXML("AnoAtoOficial").Value
                    parListaContas.FieldByName("DataPublicacaoAtoOficial").AsString = rstDadosXML("DataPublicacaoAtoOficial").Value
                    parListaContas.FieldByName("TipoAtoOficial").AsInteger = rstDadosXML("TipoAtoOficial").Value
                    parListaContas.FieldByName("TipoCreditoAdicional").AsInteger = rstDadosXML("TipoCreditoAdicional").Value
                    ' TipoFonteRecursos arrives as text from the query, including the empty string
                    ' for ementa codes 10 and 98, and is stored through AsInteger.
                    parListaContas.FieldByName("TipoFonteRecursos").AsInteger = rstDadosXML("TipoFonteRecursos").Value
                    parListaContas.FieldByName("TipoAtualizacao").AsInteger = rstDadosXML("TipoAtualizacao").Value
                    parListaContas.FieldByName("CodigoUnidadeGestora").AsString = rstDadosXML("CodigoUnidadeGestora").Value
                    parListaContas.FieldByName("CodigoOrgao").AsString = rstDadosXML("CodigoOrgao").Value
                    parListaContas.FieldByName("CodigoUnidadeOrcamentaria").AsString = rstDadosXML("CodigoUnidadeOrcamentaria").Value
                    parListaContas.FieldByName("CodigoFuncao").AsString = rstDadosXML("CodigoFuncao").Value
                    parListaContas.FieldByName("CodigoSubFuncao").AsString = rstDadosXML("CodigoSubFuncao").Value
                    parListaContas.FieldByName("CodigoPrograma").AsString = rstDadosXML("CodigoPrograma").Value
                    parListaContas.FieldByName("CodigoAcao").AsString = rstDadosXML("CodigoAcao").Value
                    parListaContas.FieldByName("CategoriaEconomicaDespesa").AsInteger = rstDadosXML("CategoriaEconomicaDespesa").Value
                    parListaContas.FieldByName("GrupoNaturezaDespesa").AsInteger = rstDadosXML("GrupoNaturezaDespesa").Value
                    parListaContas.FieldByName("ModalidadeAplicacao").AsInteger = rstDadosXML("ModalidadeAplicacao").Value
                    parListaContas.FieldByName("ElementoDespesa").AsInteger = rstDadosXML("ElementoDespesa").Value
                    parListaContas.FieldByName("CodigoGrupoFonteDestinacaoRecursos").AsInteger = rstDadosXML("CodigoGrupoFonteDestinacaoRecursos").Value
                    parListaContas.FieldByName("CodigoEspecificacaoFonteDestinacaoRecursos").AsString = rstDadosXML("CodigoEspecificacaoFonteDestinacaoRecursos").Value
                    parListaContas.FieldByName("CodigoDetalhamentoFonteDestinacaoRecursos").AsString = rstDadosXML("CodigoDetalhamentoFonteDestinacaoRecursos").Value
                    parListaContas.FieldByName("ValorAtualizacao").AsCurrency = rstDadosXML("ValorAtualizacao").Value
                    vlLinha = vlLinha + 1
                End If
                rstDadosXML.MoveNext()
            Loop
            rstDadosXML.Close()
        End If

    End Sub
End Class
