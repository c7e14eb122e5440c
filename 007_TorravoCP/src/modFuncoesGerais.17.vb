' Builds one item of a SQL select list for the MovimentoCC_TCE field named in the container,
' yielding the stored code, a readable description, or both, according to the imprimeCodigo and
' imprimeDescr flags. The single function reads the field name from the container. For recognised
' fields it emits a CASE expression or a correlated subquery that looks the code up in tables of
' the current database or of the ppa and cpc databases named through global prefixes. When both
' flags are 1, the description takes the field's own alias and a second item carries the code
' under the same name prefixed with Z. The text reads module globals (glbPrefixoPPA,
' glbPrefixoSql, glbPortaria42, glbUsaAudesp, glbarrayGrupoDespesa), which must hold their values
' before the call, and it assumes the enclosing query exposes MovimentoCC_TCE.
Option Strict Off
Option Explicit On
Imports CP.Ordenacao
Imports Fur.ExportadorUniversal.Bll
Imports GARMETIX.Framework
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dados.CP
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Utils
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.CompilerServices
Imports SULibrary
Imports CP
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary


Partial Public Module modFuncoesGerais
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Function     : fugGetCampoTraduzido
    'Parameters   : parContainerContaCorrente - Container onde ocorreu o producesso de classificação
    'Description  : Verifica se o campo informado no parâmetro é passível de tradução para código ou descrição
    'Return       : Retorna o nome do campo(código original, descrição ou traduzido)
    Public Function fugGetCampoTraduzido(ByVal parContainerContaCorrente As clsContainer,
                                         Optional ByVal parDataInicio As Date = #1/1/1900#,
                                         Optional ByVal parDataFim As Date = #1/1/1900#) As String

        ' Starts empty. When only the code is printed, the description block below is skipped, and
        ' the code section can then append to this without a leading comma.
        Dim myReturn As String = ""
        ' Every branch below keys on this name. It is compared as an exact string and inserted
        ' verbatim into the SQL, both as a column reference and as the alias of the item produced.
        Dim myCampoLeituraSQL As String = parContainerContaCorrente.FieldByName("CAMPO_MOVIMENTOCC_TCE").AsString
        ' Set by each recognised Case. It stays False only when the name matches no Case, and the
        ' raw column is then selected instead of a translation.
        Dim myTraduz As Boolean = False

        'Quando somente o código é impresso não é necessário fazer traduções nos campos
        If Not (parContainerContaCorrente.FieldByName("imprimeCodigo").AsInteger = 1 And
            parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1) Then

            ' This block runs for every flag combination except imprimeCodigo 1 with imprimeDescr
            ' not 1, including the case where neither flag is 1. The error handler is armed only
            ' here, so in code-only mode an error in the code section further down does not reach
            ' trata_erro.
            On Error GoTo trata_erro

            ' Each Case builds a select item that yields text for the field and aliases it with
            ' the field's own name. Most follow the form CASE WHEN code > 0 THEN (lookup subquery)
            ' ELSE CAST(code AS VARCHAR) END. The CAST gives the ELSE branch the same text type as
            ' the subquery, so non-positive codes appear as their raw value.
            Select Case myCampoLeituraSQL
                Case "cdAcao"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdAcao > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1  dsProjetoAtividade "
                    myReturn &= "               FROM ProjetoAtividade "
                    ' cdAcao is split by position into the three ProjetoAtividade keys. With
                    ' cdAcao '1234567', substring(...,1,1) gives cdDestino '1', substring(...,2,3)
                    ' gives cdProjetoAtividade '234', and substring(...,5,3) gives
                    ' cdSubprojetoSubatividade '567'.
                    myReturn &= "               WHERE cdDestino = ( "
                    myReturn &= "                     SELECT substring(MovimentoCC_TCE.cdAcao, 1, 1) "
                    myReturn &= "                     ) "
                    myReturn &= "                  AND cdProjetoAtividade = ( "
                    myReturn &= "                     SELECT substring(MovimentoCC_TCE.cdAcao, 2, 3) "
                    myReturn &= "                     ) "
                    myReturn &= "                  AND cdSubprojetoSubatividade = ( "
                    myReturn &= "                     SELECT substring(MovimentoCC_TCE.cdAcao, 5, 3) "
                    myReturn &= "                     ) "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdAcao AS VARCHAR(2)) "
                    myReturn &= "      END cdAcao "

                Case "cdAgencia"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    ' A blank agency code skips the lookup and shows the raw value through the
                    ' ELSE branch.
                    myReturn &= "      WHEN MovimentoCC_TCE.cdAgencia <> ' ' "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 nmAgencia "
                    ' The database name is formed by placing glbPrefixoPPA in front of ppa, so the
                    ' subquery reads whichever PPA database that global selects. glbPrefixoSql
                    ' plays the same role for cpc further down.
                    myReturn &= "               FROM  " & glbPrefixoPPA & "ppa.dbo.PPAAGENCIA "
                    ' Agencies are matched within the row's bank, so cdBanco must also be filled
                    ' for a name to be found.
                    myReturn &= "               WHERE cdBanco = MovimentoCC_TCE.cdBanco "
                    ' Only the part before the first hyphen is matched. For '1234-5', CHARINDEX is
                    ' 5, the length is 4 and the key is '1234'. With no hyphen, CHARINDEX is 0,
                    ' the length test fails and LEN uses the whole value. A hyphen in first
                    ' position also gives length 0 and falls back to the full value.
                    myReturn &= "                 AND cdAgencia = SUBSTRING ( MovimentoCC_TCE.cdAgencia , 1 , CASE WHEN CHARINDEX('-', cdagencia)-1 > 0 THEN CHARINDEX('-', cdagencia)-1 ELSE LEN(CDAGENCIA) END)"
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdAgencia AS VARCHAR(1)) "
                    myReturn &= "      END cdAgencia "

                Case "cdBanco"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN MovimentoCC_TCE.cdBanco > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 nmBanco "
                    myReturn &= "               FROM  " & glbPrefixoPPA & "ppa.dbo.PPABANCO "
                    myReturn &= "               WHERE cdBanco = MovimentoCC_TCE.cdBanco "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdBanco AS VARCHAR(1)) "
                    myReturn &= "      END cdBanco "


                Case "cdCategoriaEmpenho"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdCategoriaEmpenho > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsCatEmpenho "
                    ' DATAVIEW_CATEGORIA_EMPENHO carries no database prefix, so it resolves in the
                    ' database of the outer query, as do ProjetoAtividade, OrgaoUnidade,
                    ' UnidadeGestora and QueryTipoEmpenho.
                    myReturn &= "               FROM DATAVIEW_CATEGORIA_EMPENHO "
                    myReturn &= "               WHERE cdcatempenho = MovimentoCC_TCE.cdCategoriaEmpenho "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdCategoriaEmpenho AS VARCHAR(2)) "
                    myReturn &= "      END cdCategoriaEmpenho "

                Case "cdEmenta"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdEmenta > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 DESCRICAO dsEmenta "
                    myReturn &= "               FROM  " & glbPrefixoPPA & "ppa.dbo.EMENTA_FUNDAMENTO_LEGAL Ementa "
                    myReturn &= "               WHERE Ementa.CD_EMENTA = MovimentoCC_TCE.cdEmenta "
                    ' The text is taken from the Ementa row whose validity window contains the
                    ' movement date, so one cdEmenta can translate differently for movements on
                    ' different dates. A date outside every window leaves the subquery empty and
                    ' gives NULL.
                    myReturn &= "                 AND MovimentoCC_TCE.dtMovimento BETWEEN Ementa.DT_INICIO_VIGENCIA AND Ementa.DT_FINAL_VIGENCIA"
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdEmenta AS VARCHAR(2)) "
                    myReturn &= "      END cdEmenta "

                Case "cdAplicacao"

                    myTraduz = True

                    ' Unlike the other cases there is no CASE wrapper here. A cdAplicacao with no
                    ' matching idCodigoAplicacao yields NULL rather than the raw value.
                    myReturn &= " ( "
                    myReturn &= "      SELECT ca.nmAplicacao "
                    myReturn &= "      FROM  " & glbPrefixoPPA & "ppa.dbo.PPACODIGOAPLICACAO CA "
                    myReturn &= "      WHERE CA.idCodigoAplicacao = MovimentoCC_TCE.cdAplicacao) cdAplicacao "

                Case "cdContaCorrente"

                    myTraduz = True

                    ' The field is marked as translated but returns the bare column, so its
                    ' "description" is the raw value. In both-printed mode the final Else still
                    ' adds it again under the Z alias.
                    myReturn = myCampoLeituraSQL

                Case "cdFornecedor"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdFornecedor > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 nmFornecedor "
                    myReturn &= "               FROM  " & glbPrefixoPPA & "ppa.DBO.PPAFornecedor "
                    myReturn &= "               WHERE cdFornecedor = MovimentoCC_TCE.cdFornecedor "
                    ' Suppliers are matched per managing unit as well, so the same cdFornecedor
                    ' can translate to different names for different cdUnidadeGestora values.
                    myReturn &= "                  AND cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdFornecedor AS VARCHAR(2)) "
                    myReturn &= "      END cdFornecedor "

                Case "cdFonteRecurso"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdFonteRecurso > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsFonteRecurso "
                    myReturn &= "               FROM  " & glbPrefixoSql & "cpc.DBO.FonteRecurso "
                    myReturn &= "               WHERE cdFonteRecurso = MovimentoCC_TCE.cdFonteRecurso "
                    ' With glbUsaAudesp set, only fontes 1 to 7 and 91 to 97 are translated. For
                    ' example, cdFonteRecurso 8 then matches no row and the subquery returns NULL,
                    ' because the ELSE branch only covers codes that are not above zero.
                    If glbUsaAudesp Then
                        myReturn &= "                  AND ( "
                        myReturn &= "                     cdFonteRecurso BETWEEN 1 " 'Corrigido #PASIN-995
                        myReturn &= "                        AND 7 "
                        myReturn &= "                     OR cdFonteRecurso BETWEEN 91 "
                        myReturn &= "                        AND 97 "
                        myReturn &= "                     ) "
                    End If
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdFonteRecurso AS VARCHAR(2)) "
                    myReturn &= "      END cdFonteRecurso "

                Case "cdFuncao"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdFuncao > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsFuncao "
                    myReturn &= "               FROM  " & glbPrefixoSql & "cpc.dbo.Funcao "
                    myReturn &= "               WHERE cdFuncao = MovimentoCC_TCE.cdFuncao "
                    ' glbPortaria42 is concatenated into the SQL text, restricting the lookup to
                    ' Funcao rows whose idPortaria42 equals the global's value. cdPrograma and
                    ' cdSubfuncao apply the same filter to their tables.
                    myReturn &= "                  AND FUNCAO.idPortaria42 = " & glbPortaria42
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdFuncao AS VARCHAR(2)) "
                    myReturn &= "      END cdFuncao "

                Case "cdGrupoDespesa"

                    myTraduz = True

                    ' Called before glbarrayGrupoDespesa is read. The expense groups come from
                    ' that array and are embedded in the SQL as literal rows rather than read from
                    ' a table.
                    Call funCarregagrupoDespesa()

                    ' Builds a derived table named Grupo from the array, one SELECT per element
                    ' joined by UNION. The outer scalar subquery then picks the name whose
                    ' cdGrupoDespesa equals the row's code.
                    myReturn = "(SELECT nmGrupoDespesa FROM "
                    myReturn &= "("
                    ' The loop starts at index 1, so element 0 of the array is never emitted. With
                    ' two groups the text becomes SELECT name1 nmGrupoDespesa, code1
                    ' cdGrupoDespesa UNION SELECT name2 ..., code2 ....
                    For i As Short = 1 To VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)
                        If i > 1 Then
                            myReturn &= " UNION "
                        End If
                        ' The name passes through funSQLAjustaString before being placed in the
                        ' SQL text. The numeric code is inserted with CStr.
                        myReturn &= "SELECT " & funSQLAjustaString(glbarrayGrupoDespesa(i).nmGrupoDespesa) & " nmGrupoDespesa, "
                        myReturn &= "       " & CStr(glbarrayGrupoDespesa(i).cdGrupoDespesa) & " cdGrupoDespesa"

                    Next
                    ' Codes must be unique across the array with a single name each. UNION removes
                    ' only fully identical rows, and two different names for one code would make
                    ' this scalar subquery return more than one row.
                    myReturn &= ") Grupo WHERE Grupo.cdGrupoDespesa = MovimentoCC_TCE.cdGrupoDespesa) cdGrupoDespesa "

                Case "idNaturezaDespesaOriginal"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN idNaturezaDespesaOriginal > 0 "
                    myReturn &= "         THEN ( "
                    ' There is no TOP 1 here, so the view must hold at most one row per
                    ' idNaturezaDespesa for the scalar subquery to be accepted. The receita
                    ' counterpart below has the same requirement.
                    myReturn &= "               SELECT dsNaturezaDespesa "
                    myReturn &= "               FROM  DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO Natureza "
                    myReturn &= "               WHERE Natureza.idNaturezaDespesa = MovimentoCC_TCE.idNaturezaDespesaOriginal "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(idNaturezaDespesaOriginal AS VARCHAR(2)) "
                    myReturn &= "      END idNaturezaDespesaOriginal "

                Case "idNaturezaReceitaOriginal"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN idNaturezaReceitaOriginal > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT dsNaturezaReceita "
                    myReturn &= "               FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO Natureza "
                    myReturn &= "               WHERE Natureza.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceitaOriginal "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(idNaturezaReceitaOriginal AS VARCHAR(2)) "
                    myReturn &= "      END idNaturezaReceitaOriginal "

                Case "cdOrgao"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdOrgao > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsOrgaoUnidade "
                    myReturn &= "               FROM OrgaoUnidade "
                    myReturn &= "               WHERE cdOrgao = MovimentoCC_TCE.cdOrgao "
                    ' The filters cdUnidade 0 and cdDepartamento 0 choose the OrgaoUnidade row
                    ' that has neither unit nor department, i.e. the row for the órgão code alone.
                    myReturn &= "                  AND cdUnidade = 0 "
                    myReturn &= "                  AND cdDepartamento = 0 "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(CDORGAO AS VARCHAR(2)) "
                    myReturn &= "      END cdOrgao "

                Case "cdOrgaoConcessor"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    ' The test is >= 0, unlike cdOrgao, so code zero is also looked up. Only
                    ' cdUnidade is filtered, so when several department rows exist TOP 1 without
                    ' ORDER BY returns any one of them. cdOrgaoRecebedor below behaves the same
                    ' way.
                    myReturn &= "      WHEN cdOrgaoConcessor >= 0 "
                    myReturn &= "      THEN ( "
                    myReturn &= "            SELECT TOP 1 dsOrgaoUnidade  "
                    myReturn &= "            FROM OrgaoUnidade  "
                    myReturn &= "            WHERE cdOrgao =  MovimentoCC_TCE.cdOrgaoConcessor "
                    myReturn &= "              AND cdUnidade = 0 "
                    myReturn &= "           )"
                    myReturn &= "      ELSE CAST(cdOrgaoConcessor AS VARCHAR(2)) "
                    myReturn &= "      END cdOrgaoConcessor "

                Case "cdOrgaoRecebedor"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdOrgaoRecebedor >= 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "            SELECT TOP 1 dsOrgaoUnidade  "
                    myReturn &= "            FROM OrgaoUnidade  "
                    myReturn &= "            WHERE cdOrgao =  MovimentoCC_TCE.cdOrgaoRecebedor "
                    myReturn &= "              AND cdUnidade = 0 "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdOrgaoRecebedor AS VARCHAR(2)) "
                    myReturn &= "      END cdOrgaoRecebedor "

                Case "cdPrograma"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN CDPROGRAMA > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsSubprograma "
                    myReturn &= "               FROM  " & glbPrefixoSql & "CPC.DBO.Subprograma "
                    ' cdPrograma is looked up in the Subprograma table by cdSubprograma, and
                    ' cdSubfuncao further down in the Programa table by cdPrograma. The pairing is
                    ' exactly as written and must be kept in step with those tables.
                    myReturn &= "               WHERE cdSubprograma = MovimentoCC_TCE.cdPrograma "
                    myReturn &= "                  AND idPortaria42 = " & glbPortaria42
                    myReturn &= "               ) "
                    ' This raw fallback is cast to VARCHAR(20), where most other fields use
                    ' VARCHAR(2).
                    myReturn &= "      ELSE CAST(CDPROGRAMA AS VARCHAR(20)) "
                    myReturn &= "      END cdPrograma "

                Case "cdProjetoAtividade"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    ' The guard tests cdProjetoAtividade, but the lookup keys are cut from cdAcao
                    ' exactly as in the cdAcao case. The description therefore depends on cdAcao
                    ' being filled, whatever cdProjetoAtividade holds.
                    myReturn &= "      WHEN cdProjetoAtividade > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsProjetoAtividade "
                    myReturn &= "               FROM ProjetoAtividade "
                    myReturn &= "               WHERE cdDestino = ( "
                    myReturn &= "                     SELECT substring(MovimentoCC_TCE.cdAcao, 1, 1) "
                    myReturn &= "                     ) "
                    myReturn &= "                  AND cdProjetoAtividade =( "
                    myReturn &= "                     SELECT substring(MovimentoCC_TCE.cdAcao, 2, 3) "
                    myReturn &= "                     ) "
                    myReturn &= "                  AND cdSubprojetoSubatividade = ( "
                    myReturn &= "                     SELECT substring(MovimentoCC_TCE.cdAcao, 5, 3) "
                    myReturn &= "                     ) "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdProjetoAtividade AS VARCHAR(2)) "
                    myReturn &= "      END cdProjetoAtividade "

                Case "cdSubfuncao"

                    myTraduz = True

                    myReturn &= " CASE  "
                    myReturn &= "      WHEN CDSUBFUNCAO > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsPrograma "
                    myReturn &= "               FROM " & glbPrefixoSql & "CPC.DBO.Programa "
                    myReturn &= "               WHERE cdPrograma = MovimentoCC_TCE.cdSubfuncao "
                    myReturn &= "                  AND idPortaria42 = " & glbPortaria42
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(CDSUBFUNCAO AS VARCHAR(2)) "
                    myReturn &= "      END cdSubfuncao "

                Case "cdTipoEmpenho"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdTipoEmpenho > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsTipoEmpenho "
                    myReturn &= "               FROM QueryTipoEmpenho "
                    myReturn &= "               WHERE cdTipoEmpenho = MovimentoCC_TCE.cdTipoEmpenho "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdTipoEmpenho AS VARCHAR(2)) "
                    myReturn &= "      END cdTipoEmpenho "

                Case "cdTipoLicitacao"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdTipoLicitacao > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsTipoLicitacao "
                    myReturn &= "               FROM  " & glbPrefixoPPA & "ppa.dbo.PPATIPOLICITACAO "
                    myReturn &= "               WHERE cdTipoLicitacao = MovimentoCC_TCE.cdTipoLicitacao "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdTipoLicitacao AS VARCHAR(2)) "
                    myReturn &= "      END cdTipoLicitacao "

                Case "cdUGConcessora"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    ' The test is >= 0, so UG code zero is looked up too. cdUGRecebedora and
                    ' cdUGDevedora use the same rule.
                    myReturn &= "      WHEN cdUGConcessora >= 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsUnidadeGestora "
                    myReturn &= "               FROM UnidadeGestora "
                    myReturn &= "               WHERE cdUnidadeGestora = MovimentoCC_TCE.cdUGConcessora "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdUGConcessora AS VARCHAR(2)) "
                    myReturn &= "      END cdUGConcessora "

                Case "cdUGRecebedora"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdUGRecebedora >= 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsUnidadeGestora "
                    myReturn &= "               FROM UnidadeGestora "
                    myReturn &= "               WHERE cdUnidadeGestora = MovimentoCC_TCE.cdUGRecebedora "
                    myReturn &= "              ) "
                    myReturn &= "      ELSE CAST(cdUGRecebedora AS VARCHAR(2)) "
                    myReturn &= "      END cdUGRecebedora "

                Case "cdUnidadeExecutora"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdUnidadeExecutora > 0 "
                    myReturn &= "      THEN ( "
                    myReturn &= "            SELECT Top 1 dsOrgaoUnidade "
                    myReturn &= "              FROM OrgaoUnidade "
                    ' An executing unit is found by the full three-part key of the same row:
                    ' cdOrgao, cdUnidadeOrcamentaria and cdUnidadeExecutora as department.
                    myReturn &= "             WHERE cdOrgao = MovimentoCC_TCE.cdOrgao "
                    myReturn &= "               AND cdUnidade = MovimentoCC_TCE.cdUnidadeOrcamentaria "
                    myReturn &= "               AND cdDepartamento = MovimentoCC_TCE.cdUnidadeExecutora "
                    myReturn &= "           ) "
                    myReturn &= "      ELSE CAST(cdUnidadeExecutora AS VARCHAR(2)) "
                    myReturn &= "      END cdUnidadeExecutora "

                Case "cdUnidadeOrcamentaria"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdUnidadeOrcamentaria > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsOrgaoUnidade "
                    myReturn &= "               FROM OrgaoUnidade "
                    ' Same key as the executing unit, but with department 0, so the row for the
                    ' budget unit itself is chosen.
                    myReturn &= "               WHERE cdOrgao = MovimentoCC_TCE.cdOrgao "
                    myReturn &= "                  AND cdUnidade = MovimentoCC_TCE.cdUnidadeOrcamentaria "
                    myReturn &= "                  AND cdDepartamento = 0 "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdUnidadeOrcamentaria AS VARCHAR(2)) "
                    myReturn &= "      END cdUnidadeOrcamentaria "

                Case "cdUnidadeConcessora"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdUnidadeConcessora >= 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsOrgaoUnidade "
                    myReturn &= "                 FROM OrgaoUnidade "
                    ' The concessora unit is paired with cdOrgaoConcessor rather than cdOrgao. The
                    ' recebedora case below pairs its unit with cdOrgaoRecebedor in the same way.
                    myReturn &= "                WHERE cdOrgao = MovimentoCC_TCE.cdOrgaoConcessor "
                    myReturn &= "                  AND cdUnidade = MovimentoCC_TCE.cdUnidadeConcessora "
                    myReturn &= "                  AND cdDepartamento = 0 "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdUnidadeConcessora AS VARCHAR(2)) "
                    myReturn &= "      END cdUnidadeConcessora "

                Case "cdUnidadeRecebedora"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdUnidadeRecebedora >= 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsOrgaoUnidade "
                    myReturn &= "                 FROM OrgaoUnidade "
                    myReturn &= "                WHERE cdOrgao = MovimentoCC_TCE.cdOrgaoRecebedor "
                    myReturn &= "                  AND cdUnidade = MovimentoCC_TCE.cdUnidadeRecebedora "
                    myReturn &= "                  AND cdDepartamento = 0 "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(cdUnidadeRecebedora AS VARCHAR(2)) "
                    myReturn &= "      END cdUnidadeRecebedora "

                Case "idNaturezaReceita"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN idNaturezaReceita > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsNaturezaReceita "
                    ' Uses dataview_natureza_receita with TOP 1, whereas idNaturezaReceitaOriginal
                    ' uses the TODA_SITUACAO view. The code expression further down reads the same
                    ' view as this case.
                    myReturn &= "               FROM dataview_natureza_receita "
                    myReturn &= "               WHERE idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceita "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(idNaturezaReceita AS VARCHAR(2)) "
                    myReturn &= "      END idNaturezaReceita "

                Case "idNaturezaDespesa"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN idNaturezaDespesa > 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsNaturezaDespesa "
                    myReturn &= "               FROM dataview_natureza_despesa "
                    myReturn &= "               WHERE idNaturezaDespesa = MovimentoCC_TCE.idNaturezaDespesa "
                    myReturn &= "               ) "
                    myReturn &= "      ELSE CAST(idNaturezaDespesa AS VARCHAR(2)) "
                    myReturn &= "      END idNaturezaDespesa "
                Case "idTipoDeducao"

                    myTraduz = True

                    myReturn &= "   CASE "
                    ' Fixed labels cover values 0 to 7 only, with no ELSE, so any other
                    ' idTipoDeducao yields NULL.
                    myReturn &= "      WHEN idTipoDeducao = 0 THEN 'Receita' "
                    myReturn &= "      WHEN idTipoDeducao = 1 THEN 'Dedução - Renúncia' "
                    myReturn &= "      WHEN idTipoDeducao = 2 THEN 'Dedução - Restituições' "
                    myReturn &= "      WHEN idTipoDeducao = 3 THEN 'Dedução - Descontos Concedidos' "
                    myReturn &= "      WHEN idTipoDeducao = 4 THEN 'Dedução - FUNDEB' "
                    myReturn &= "      WHEN idTipoDeducao = 5 THEN 'Dedução - Compensações' "
                    myReturn &= "      WHEN idTipoDeducao = 6 THEN 'Dedução - Retificações' " '#586
                    myReturn &= "      WHEN idTipoDeducao = 7 THEN 'Dedução - Outras' " '#586
                    myReturn &= "      END idTipoDeducao "

                Case "idTipoDotacao"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    ' Values 1 to 5 map to fixed labels. Any other value, including NULL, fails
                    ' every WHEN and falls to 'Orçamentária'.
                    myReturn &= "      WHEN idTipoDotacao = 1 THEN 'Orçamentária' "
                    myReturn &= "      WHEN idTipoDotacao = 2 THEN 'Orçam' "
                    myReturn &= "      WHEN idTipoDotacao = 3 THEN 'Crédito Orçamentário' "
                    myReturn &= "      WHEN idTipoDotacao = 4 THEN 'Orçamentário' "
                    myReturn &= "      WHEN idTipoDotacao = 5 THEN 'Créditos Orçamentários' "
                    myReturn &= "      ELSE 'Orçamentária' "
                    myReturn &= "      END idTipoDotacao "

                Case "idSegregacaoMassa"

                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN idSegregacaoMassa = 0 THEN 'Não Optante' "
                    myReturn &= "      WHEN idSegregacaoMassa = 1 THEN 'Plano Financeiro' "
                    myReturn &= "      WHEN idSegregacaoMassa = 2 THEN 'Plano Previdenciário' "
                    myReturn &= "      WHEN idSegregacaoMassa = 3 THEN 'Taxa de Administração' "
                    ' Unknown values give an empty string rather than NULL.
                    myReturn &= "      ELSE '' "
                    myReturn &= "      END idSegregacaoMassa "

                Case "dtAnoProcessoCompra"

                    myTraduz = True
                    ' Like cdContaCorrente, this is flagged as translated but selects the raw
                    ' column.
                    myReturn = myCampoLeituraSQL

                Case "nrEmpenho"

                    myTraduz = True
                    ' myReturn is assigned rather than appended. Number and year are joined with a
                    ' slash: nrEmpenho 15 gives '15/' followed by the four characters of
                    ' dtAnoEmissao. An empty nrEmpenho gives ''.
                    myReturn = " CASE WHEN nrEmpenho <> '' THEN CAST(nrEmpenho as VARCHAR(10)) + '/' + CAST(dtAnoEmissao as VARCHAR(4)) ELSE '' END AS nrEmpenho "

                Case "idRegimePrecatorio"
                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN idRegimePrecatorio = 1 "
                    myReturn &= "         THEN 'Esp. Mensal Alimentar' "
                    myReturn &= "      WHEN idRegimePrecatorio = 2 "
                    myReturn &= "         THEN 'Esp. Mensal Não Alimentar' "
                    myReturn &= "      WHEN idRegimePrecatorio = 3 "
                    myReturn &= "         THEN 'Esp. Anual Alimentar' "
                    myReturn &= "      WHEN idRegimePrecatorio = 4 "
                    myReturn &= "         THEN 'Esp. Anual Não Alimentar' "
                    myReturn &= "      WHEN idRegimePrecatorio = 5 "
                    myReturn &= "         THEN 'Ordinário Alimentar' "
                    myReturn &= "      WHEN idRegimePrecatorio = 6 "
                    myReturn &= "         THEN 'Ordinário Não Alimentar' "
                    myReturn &= "      ELSE '' "
                    myReturn &= "      END idRegimePrecatorio "
                    ' A second select item with the raw idRegimePrecatorio is appended, so
                    ' description-only mode returns two columns of that name. In both-printed mode
                    ' the final Else adds a third, ZidRegimePrecatorio.
                    myReturn &= "   ,idRegimePrecatorio "

                Case "cdUGDevedora"
                    myTraduz = True

                    myReturn &= "   CASE  "
                    myReturn &= "      WHEN cdUGDevedora >= 0 "
                    myReturn &= "         THEN ( "
                    myReturn &= "               SELECT Top 1 dsUnidadeGestora "
                    myReturn &= "               FROM UnidadeGestora "
                    myReturn &= "               WHERE cdUnidadeGestora = MovimentoCC_TCE.cdUGDevedora "
                    myReturn &= "              ) "
                    myReturn &= "      ELSE CAST(cdUGDevedora AS VARCHAR(2)) "
                    myReturn &= "      END cdUGDevedora "

                Case "cdTipoRegimePrevidenciario"

                    myTraduz = True

                    ' A simple CASE over five regime codes with no ELSE; any other code yields
                    ' NULL.
                    myReturn &= " CASE MovimentoCC_TCE.cdTipoRegimePrevidenciario"
                    myReturn &= "    WHEN 1 then 'RPPS - Sem segregação de massa'"
                    myReturn &= "    WHEN 2 then 'RPPS - Com segregação de massa - Plano Previdenciário'"
                    myReturn &= "    WHEN 3 then 'RPPS - Com segregação de massa - Plano Financeiro'"
                    myReturn &= "    WHEN 4 then 'RGPS - Servidores/Empregados Regidos pela CLT'"
                    myReturn &= "    WHEN 5 then 'RGPS - Serviços de Terceiros'"
                    myReturn &= " END as cdTipoRegimePrevidenciario"

                Case "cdTipoContribuicaoPrevidenciaria"

                    myTraduz = True

                    ' Only codes 1 and 4 have labels, so every other contribution code yields
                    ' NULL.
                    myReturn &= " CASE MovimentoCC_TCE.cdTipoContribuicaoPrevidenciaria"
                    myReturn &= "    WHEN 1 then 'Contribuição Patronal RPPS'"
                    myReturn &= "    WHEN 4 then 'Contribuição Patronal RGPS'"
                    myReturn &= " END as cdTipoContribuicaoPrevidenciaria"

                Case "PODER_ORGAO"

                    myTraduz = True

                    myReturn &= " CASE MovimentoCC_TCE.PODER_ORGAO"
                    ' The enumeration members are concatenated into the text, so the SQL compares
                    ' against their numeric values. PODER_ORGAO values outside these three members
                    ' give NULL.
                    myReturn &= "    WHEN " & enumPODERORGAO.Executivo & " THEN 'Executivo'"
                    myReturn &= "    WHEN " & enumPODERORGAO.Legislativo & " THEN 'Legislativo'"
                    myReturn &= "    WHEN " & enumPODERORGAO.ExecutivoRPPSMunicipal & " THEN 'Executivo – RPPS Municipal'"
                    myReturn &= " END as PODER_ORGAO"

                Case "idSuperavitFinanceiro"
                    myTraduz = True

                    myReturn &= " CASE MovimentoCC_TCE.idSuperavitFinanceiro"
                    ' Matches the single characters 'P' and 'F'. Any other value gives NULL.
                    myReturn &= "    WHEN 'P' then 'Permanente'"
                    myReturn &= "    WHEN 'F' then 'Financeiro'"
                    myReturn &= " END as idSuperavitFinanceiro"

                Case "ID_FONTEDESTINACAO"
                    myTraduz = True

                    myReturn &= " CASE  "
                    myReturn &= "      WHEN MovimentoCC_TCE.ID_FONTEDESTINACAO > 0 "
                    myReturn &= "         THEN (SELECT ocorrencia.DESCRICAO"
                    myReturn &= "               FROM " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_ORIGEM origem"
                    myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_VIGENCIA vigencia ON (origem.ID = vigencia.ID_FONTEDESTINACAO_ORIGEM)"
                    myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_NIVEL nivel ON (vigencia.ID = nivel.ID_FONTEDESTINACAO_VIGENCIA)"
                    myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO fonteDestinacao ON (nivel.ID = fonteDestinacao.ID_FONTEDESTINACAO_NIVEL)"
                    myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_OCORRENCIA ocorrencia ON (fonteDestinacao.ID = ocorrencia.ID_FONTEDESTINACAO)"
                    ' The joins walk origem, vigencia, nivel, fonteDestinacao and ocorrencia,
                    ' keeping only the origin enumOrigemFonteDestinacao.MSC, and return the
                    ' ocorrencia description. With no TOP 1, the chain must yield one row per
                    ' fonte for the scalar subquery to be valid.
                    myReturn &= "               WHERE Origem.ID = " & enumOrigemFonteDestinacao.MSC
                    myReturn &= "                 AND fonteDestinacao.ID = MovimentoCC_TCE.ID_FONTEDESTINACAO"
                    myReturn &= "               ) "
                    myReturn &= " ELSE CAST(ID_FONTEDESTINACAO AS VARCHAR(2)) "
                    myReturn &= " END ID_FONTEDESTINACAO"

                Case "ID_NATUREZA_RECEITA"
                    myTraduz = True

                    ' Delegates the SQL to obterSQLDescricaoNatureza. These two cases are the only
                    ' users of the optional date parameters, which keep their declared default
                    ' when the caller omits them.
                    myReturn &= obterSQLDescricaoNatureza(enumContaCorrente.MSC, enumTipoOrigem.NaturezaReceitaTipoOrigem, parDataInicio, parDataFim)

                Case "ID_NATUREZA_DESPESA"
                    myTraduz = True

                    myReturn &= obterSQLDescricaoNatureza(enumContaCorrente.MSC, enumTipoOrigem.NaturezaDespesaTipoOrigem, parDataInicio, parDataFim)

                Case "DIVIDA_CONSOLIDADA"
                    myTraduz = True

                    myReturn &= " CASE MovimentoCC_TCE.DIVIDA_CONSOLIDADA"
                    myReturn &= "    WHEN 'S' then 'Compõem a D.C'"
                    myReturn &= "    WHEN 'N' then 'Não compõem a D.C'"
                    ' 'S' and 'N' get labels. Any other value gives NULL.
                    myReturn &= " END as DIVIDA_CONSOLIDADA"

                Case "ID_COMPLEMENTO_FONTE"
                    myTraduz = True

                    myReturn &= "CASE WHEN MovimentoCC_TCE.ID_COMPLEMENTO_FONTE > 0 "
                    myReturn &= "THEN ("
                    myReturn &= "        SELECT TOP 1 CF.DESCRICAO FROM "
                    myReturn &= "        MovimentoCC_TCE MVTCE"
                    myReturn &= "        LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.COMPLEMENTO_FONTE CF ON CF.ID = MVTCE.ID_COMPLEMENTO_FONTE "
                    ' The subquery reads MovimentoCC_TCE again to reach COMPLEMENTO_FONTE. TOP 1
                    ' is needed because every movement row sharing the ID matches, and the LEFT
                    ' JOIN yields NULL when no complement row exists.
                    myReturn &= "        WHERE MVTCE.ID_COMPLEMENTO_FONTE = MovimentoCC_TCE.ID_COMPLEMENTO_FONTE "
                    myReturn &= "     ) "
                    myReturn &= "ELSE CAST(ID_COMPLEMENTO_FONTE AS VARCHAR(2)) "
                    myReturn &= "END ID_COMPLEMENTO_FONTE"

            End Select


            ' A name matched by no Case is returned unchanged, so an unknown field still selects
            ' its raw column.
            If Not myTraduz Then
                'Não conseguiu traduzir o campo corretamente, retorna somente o nome
                myReturn = myCampoLeituraSQL
            End If

            ' Exits with the description only unless both flags are 1, which also covers the case
            ' where neither flag is 1. Only the both-printed mode continues into the code section.
            If Not (parContainerContaCorrente.FieldByName("imprimeCodigo").AsInteger = 1 And
                parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1) Then
                'Somente a descrição é impressa
                GoTo trata_fim
            End If
        End If

        ' Reached in two modes. In code-only mode myReturn is still empty; in both-printed mode it
        ' holds the description item. Each field in this chain gets its own code expression: in
        ' code-only mode it takes the field's alias, and in both-printed mode it follows a comma
        ' under a Z-prefixed alias, so the two columns keep distinct names.
        If myCampoLeituraSQL = "cdAplicacao" Then
            'Projeto de Pensionistas gera duplo campo cdAplicacao no select-case acima
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            ' With both flags the result reads ( SELECT ca.nmAplicacao ... ) cdAplicacao, ( SELECT
            ' ca.cdAplicacao ... ) ZcdAplicacao. With code only, just the second subquery is
            ' returned, aliased cdAplicacao.
            myReturn &= " ( "
            myReturn &= "      SELECT ca.cdAplicacao "
            myReturn &= "      FROM  " & glbPrefixoPPA & "ppa.dbo.PPACODIGOAPLICACAO CA "
            myReturn &= "      WHERE CA.idCodigoAplicacao = MovimentoCC_TCE.cdAplicacao) "
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " cdAplicacao "
            Else
                myReturn &= " ZcdAplicacao "
            End If
        ElseIf myCampoLeituraSQL = "idNaturezaReceitaOriginal" Then
            'Projeto de Pensionistas gera duplo campo no select-case acima
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= "    CASE  "
            myReturn &= "      WHEN idNaturezaReceitaOriginal > 0 "
            myReturn &= "         THEN ( "
            ' Returns cdNaturezaReceita from the same view the description case reads, so code and
            ' description come from one row. This subquery, too, has no TOP 1.
            myReturn &= "               SELECT cdNaturezaReceita "
            myReturn &= "               FROM DATAVIEW_NATUREZA_RECEITA_TODA_SITUACAO Natureza "
            myReturn &= "               WHERE Natureza.idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceitaOriginal "
            myReturn &= "               ) "
            myReturn &= "      ELSE CAST(idNaturezaReceitaOriginal AS VARCHAR(2)) END "
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " idNaturezaReceitaOriginal "
            Else
                myReturn &= " ZidNaturezaReceitaOriginal "
            End If
        ElseIf myCampoLeituraSQL = "idNaturezaReceita" Then
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= "   CASE  "
            myReturn &= "      WHEN idNaturezaReceita > 0 "
            myReturn &= "         THEN ( "
            ' Same pattern for idNaturezaReceita: the code is read from dataview_natureza_receita,
            ' the view used by its description case.
            myReturn &= "               SELECT cdNaturezaReceita "
            myReturn &= "               FROM dataview_natureza_receita "
            myReturn &= "               WHERE idNaturezaReceita = MovimentoCC_TCE.idNaturezaReceita "
            myReturn &= "               ) "
            myReturn &= "      ELSE CAST(idNaturezaReceita AS VARCHAR(2)) END "
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " idNaturezaReceita "
            Else
                myReturn &= " ZidNaturezaReceita "
            End If
        ElseIf myCampoLeituraSQL = "idNaturezaDespesa" Then
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= "   CASE  "
            myReturn &= "      WHEN idNaturezaDespesa > 0 "
            myReturn &= "         THEN ( "
            ' Takes cdNaturezaDespesa from dataview_natureza_despesa, matching the view used by
            ' the idNaturezaDespesa description case.
            myReturn &= "               SELECT cdNaturezaDespesa "
            myReturn &= "               FROM dataview_natureza_despesa "
            myReturn &= "               WHERE idNaturezaDespesa = MovimentoCC_TCE.idNaturezaDespesa "
            myReturn &= "               ) "
            myReturn &= "      ELSE CAST(idNaturezaDespesa AS VARCHAR(2)) END "
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " idNaturezaDespesa "
            Else
                myReturn &= " ZidNaturezaDespesa "
            End If
        ElseIf myCampoLeituraSQL = "PODER_ORGAO" Then
            'Projeto de Pensionistas gera duplo campo PODER_ORGAO no select-case acima
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= " CASE MovimentoCC_TCE.PODER_ORGAO"
            ' The three PODER_ORGAO members map to fixed code strings. Other values give NULL, as
            ' in the description case.
            myReturn &= "    WHEN " & enumPODERORGAO.Executivo & " THEN '10.131'"
            myReturn &= "    WHEN " & enumPODERORGAO.Legislativo & " THEN '20.231'"
            myReturn &= "    WHEN " & enumPODERORGAO.ExecutivoRPPSMunicipal & " THEN '10.132'"
            ' The alias is written after the AS. The following line supplies a leading space, so
            ' AS and the alias stay separated.
            myReturn &= " END as "
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " PODER_ORGAO "
            Else
                myReturn &= " ZPODER_ORGAO"
            End If
        ElseIf myCampoLeituraSQL = "ID_FONTEDESTINACAO" Then
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= " CASE  "
            myReturn &= "      WHEN MovimentoCC_TCE.ID_FONTEDESTINACAO > 0 "
            ' Uses the same join chain as the description case, but stops at FONTEDESTINACAO and
            ' returns its CODIGO, without joining FONTEDESTINACAO_OCCORRENCIA.
            myReturn &= "         THEN (SELECT fonteDestinacao.CODIGO"
            myReturn &= "               FROM " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_ORIGEM origem"
            myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_VIGENCIA vigencia ON (origem.ID = vigencia.ID_FONTEDESTINACAO_ORIGEM)"
            myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO_NIVEL nivel ON (vigencia.ID = nivel.ID_FONTEDESTINACAO_VIGENCIA)"
            myReturn &= "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FONTEDESTINACAO fonteDestinacao ON (nivel.ID = fonteDestinacao.ID_FONTEDESTINACAO_NIVEL)"
            myReturn &= "               WHERE Origem.ID = " & enumOrigemFonteDestinacao.MSC
            myReturn &= "                 AND fonteDestinacao.ID = MovimentoCC_TCE.ID_FONTEDESTINACAO"
            myReturn &= "               ) "
            myReturn &= " ELSE CAST(ID_FONTEDESTINACAO AS VARCHAR(2)) "
            myReturn &= " END"
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " ID_FONTEDESTINACAO "
            Else
                myReturn &= " ZID_FONTEDESTINACAO"
            End If
        ElseIf myCampoLeituraSQL = "ID_NATUREZA_RECEITA" Then
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            ' obterSQLCodigoNatureza receives no dates, unlike the description call for the same
            ' field.
            myReturn &= obterSQLCodigoNatureza(enumContaCorrente.MSC, enumTipoOrigem.NaturezaReceitaTipoOrigem)
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " ID_NATUREZA_RECEITA "
            Else
                myReturn &= " ZID_NATUREZA_RECEITA"
            End If
        ElseIf myCampoLeituraSQL = "ID_NATUREZA_DESPESA" Then
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= obterSQLCodigoNatureza(enumContaCorrente.MSC, enumTipoOrigem.NaturezaDespesaTipoOrigem)
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " ID_NATUREZA_DESPESA "
            Else
                myReturn &= " ZID_NATUREZA_DESPESA"
            End If

        ElseIf myCampoLeituraSQL = "ID_COMPLEMENTO_FONTE" Then
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger = 1 Then myReturn &= ","
            myReturn &= "CASE WHEN MovimentoCC_TCE.ID_COMPLEMENTO_FONTE > 0 "
            myReturn &= "THEN ("
            ' Same correlated subquery as the description case, returning CD_COMPLEMENTO instead
            ' of DESCRICAO.
            myReturn &= "        SELECT TOP 1 CF.CD_COMPLEMENTO FROM "
            myReturn &= "        MovimentoCC_TCE MVTCE"
            myReturn &= "        LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.COMPLEMENTO_FONTE CF ON CF.ID = MVTCE.ID_COMPLEMENTO_FONTE "
            myReturn &= "        WHERE MVTCE.ID_COMPLEMENTO_FONTE = MovimentoCC_TCE.ID_COMPLEMENTO_FONTE "
            myReturn &= "     ) "
            myReturn &= "ELSE CAST(ID_COMPLEMENTO_FONTE AS VARCHAR(2)) "
            myReturn &= "END"
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                myReturn &= " ID_COMPLEMENTO_FONTE "
            Else
                myReturn &= " ZID_COMPLEMENTO_FONTE"
            End If

        Else
            'Verifica se tem que traduzir os dois campos
            If parContainerContaCorrente.FieldByName("imprimeDescr").AsInteger <> 1 Then
                ' Code-only mode for a field not listed above. myReturn is still empty here, so
                ' the result is just the bare column name.
                myReturn = myCampoLeituraSQL
            Else
                ' Both-printed mode: the raw column follows the description under a Z alias, e.g.
                ' CASE ... END cdBanco, cdBanco AS ZcdBanco. Fields with a description case but no
                ' branch above, such as idNaturezaDespesaOriginal or cdOrgao, therefore get the
                ' raw id as their Z column.
                myReturn &= ", " & myCampoLeituraSQL & " AS Z" & myCampoLeituraSQL
            End If
        End If

' Common exit for every mode that completes without error. It is also the target of the
' description-only jump above.
trata_fim:
        Return myReturn

trata_erro:
        ' Shows the translated error in a critical message box. The function then ends with no
        ' Return, so the caller receives Nothing instead of a SQL fragment.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

End Module
