' Reads process data with SQL text built in code. clsINSCON_RepClassificacaoProposta checks
' whether a proposal classification exists after a given date and finds the latest classification
' date. For public-call accreditation processes it uses reference-value maintenance dates instead.
' Both ExisteRegistroDataPosterior overloads build a TOP 1 query and share one reader, which
' copies the found date and record type into the caller's ByRef arguments. clsINSCON_RepDespesa
' turns the process's expense rows into clsINSCON_ObjDespesa objects, either plain, wrapped in
' clsINSCON_ObjDespesaVirada, or gathered into clsINSCON_ListaObjDespesa.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary


Public Class clsINSCON_RepClassificacaoProposta

    ''' <summary>
    ''' Looks for a first-place classification dated after pData, or dated on pData with an Ordem
    ''' above that of reajuste pidReajuste. The subquery must give at most one Ordem, or SQL Server
    ''' rejects the comparison; if it gives none, only strictly later dates match. Because of ORDER
    ''' BY Ordem ascending, TOP 1 returns the lowest qualifying Ordem, not the latest date.
    ''' </summary>
    Public Shared Function ExisteRegistroDataPosterior(pIdProcessoLicitatorio As Integer,
                                                       pidReajuste As Integer,
                                                       ByRef pData As Date,
                                                       ByRef pTpRegistro As String) As Boolean

        Dim lSQL As String = _RetornaSqlComumExisteRegistroDataPosterior(pIdProcessoLicitatorio)
        lSQL &= " AND ((dtClassificacao > " & supRetornaDataSQL(pData.ToString) & ") " &
                "      OR (dtClassificacao = " & supRetornaDataSQL(pData.ToString) &
              "     AND ORDEM > (SELECT DISTINCT ORDEM FROM CLASSIFICACAOPROPOSTA WHERE FK_REAJUSTE = " & pidReajuste & ")))"

        lSQL &= " ORDER BY Ordem, Lote, nrItem"

        Return _validaDadosExisteRegistroDataPosterior(lSQL, pData, pTpRegistro)

    End Function


    ''' <summary>
    ''' Returns False with both ByRef arguments untouched when there is no row. Otherwise it copies
    ''' dtClassificacao and tpRegistro from the last row read, which under TOP 1 is the only row,
    ''' and returns True. VB forbids ByRef parameters inside a lambda, so the Iterate callback
    ''' writes into a mutable anonymous object whose values are copied out after the query is
    ''' disposed.
    ''' </summary>
    Private Shared Function _validaDadosExisteRegistroDataPosterior(pSQL As String,
                                                                    ByRef pData As Date,
                                                                    ByRef pTpRegistro As String) As Boolean

        With New With {.Data = Nothing, .TpRegistro = Nothing}

            Using lRst As New clsQuery(pSQL, Nothing)

                lRst.Open("", -1)

                ' Returning here still disposes lRst through the Using block.
                If lRst.EOF Then Return False

                lRst.Iterate(Sub()
                                 .Data = lRst.Field("dtClassificacao").AsDate
                                 .TpRegistro = lRst.Field("tpRegistro").AsString
                             End Sub)
            End Using

            pData = .Data
            pTpRegistro = .TpRegistro

        End With

        Return True

    End Function

    ''' <summary>
    ''' For public-call accreditation, as decided by clsTipoProcessoService, it searches
    ''' reference-value maintenance dates later than pData. Otherwise it searches first-place
    ''' classifications later than pData, newest date first and highest Ordem on ties. pData serves
    ''' both as the filter and, on success, as the output.
    ''' </summary>
    Public Shared Function ExisteRegistroDataPosterior(pIdProcessoLicitatorio As Integer,
                                                       ByRef pData As Date,
                                                       ByRef pTpRegistro As String,
                                                       pCodigoTipoProcesso As Short,
                                                       pCodigoTipoModalidade As Short) As Boolean

        Dim lSQL As String = ""

        If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) = True Then

            ' Aliasing DT_REFERENCIA as dtClassificacao and adding an empty tpRegistro lets the
            ' shared reader handle this query unchanged.
            lSQL += " SELECT TOP 1 DT_REFERENCIA AS dtClassificacao, '' AS tpRegistro "
            lSQL += " FROM MANUTENCAO_VALOR_REFERENCIA "
            lSQL += String.Format(" WHERE ID_PROCESSOLICITATORIO = {0} ", pIdProcessoLicitatorio)
            lSQL += String.Format("   AND DT_REFERENCIA > {0} ", fugAjustaCampoSQL(pData.ToString, CType(3, enuContainerDataType), False))
            lSQL += " ORDER BY DT_REFERENCIA DESC"

        Else

            lSQL += _RetornaSqlComumExisteRegistroDataPosterior(pIdProcessoLicitatorio)
            ' fugAjustaCampoSQL formats pData as a SQL literal. The comparison is strictly
            ' greater, so a record on the same date does not count.
            lSQL += " AND dtClassificacao > " & fugAjustaCampoSQL(pData.ToString, CType(3, enuContainerDataType), False)
            lSQL += _RetornaOrderByExisteRegistroDataPosterior()

        End If

        Return _validaDadosExisteRegistroDataPosterior(lSQL, pData, pTpRegistro)

    End Function

    ''' <summary>
    ''' Shared base query returning TOP 1 rows with nrClassificacao 1 and Ordem above 1 for the
    ''' process. Callers append AND conditions and their own ORDER BY, so this text must end inside
    ''' the WHERE clause.
    ''' </summary>
    Private Shared Function _RetornaSqlComumExisteRegistroDataPosterior(pIdProcessoLicitatorio As Integer) As String
        Return _
            "SELECT TOP 1 Ordem, tpRegistro, DtClassificacao FROM ClassificacaoProposta WHERE FK_PROCESSO_LICITATORIO = " & pIdProcessoLicitatorio & " AND nrClassificacao = 1 AND Ordem > 1"
    End Function

    Private Shared Function _RetornaOrderByExisteRegistroDataPosterior() As String
        Return " ORDER BY dtClassificacao DESC, Ordem DESC "
    End Function

    ''' <summary>
    ''' For accreditation processes this returns the newest DT_REFERENCIA. Otherwise it reads
    ''' dtClassificacao from the process row whose Ordem equals what BuscaOrdem returns for 0 and
    ''' the current time. That query has no TOP or ORDER BY.
    ''' </summary>
    Public Shared Function RetornaDataUltimaClassificacao(pIdProcesso As Integer, pCodigoTipoProcesso As Short, pCodigoTipoModalidade As Short) As Date

        If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade) = True Then

            Return clsSQL.LerValorAsDate(" SELECT TOP 1 DT_REFERENCIA " &
                                         " FROM MANUTENCAO_VALOR_REFERENCIA " &
                                         String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", pIdProcesso) &
                                         " ORDER BY DT_REFERENCIA DESC ")

        Else

            Return clsSQL.LerValorAsDate(" SELECT TOP 1 dtClassificacao " &
                                         " FROM CLASSIFICACAOPROPOSTA " &
                                         String.Format(" WHERE FK_PROCESSO_LICITATORIO = {0}", pIdProcesso) &
                                         String.Format(" AND Ordem = {0}", BuscaOrdem(pIdProcesso, 0, Now)))
        End If

    End Function

End Class

Public Class clsINSCON_RepDespesa

    ''' <summary>
    ''' Reads from PROCESSODESPESA, matched to the process by year, number and process type rather
    ''' than by PKID. When ConsultaSqlPadrao returns False, an empty list is returned and lDAO is
    ''' not touched.
    ''' </summary>
    Public Shared Function MontaListaDespesasProcesso(pIdProcesso As Integer) As List(Of clsINSCON_ObjDespesa)

        Dim lDAO As DAORecordset
        Dim lLista As New List(Of clsINSCON_ObjDespesa)

        If Not clsSQL.ConsultaSqlPadrao(String.Empty &
                                        "	SELECT PD.cdDespesa," &
                                        "		   PD.cdAplicacao," &
                                        "		   PD.cdFonteRecurso," &
                                        "		   PD.dtAnoExercicio" &
                                        "	FROM PROCESSODESPESA PD " &
                                        "	INNER JOIN PROCESSOLICITATORIO PL " &
                                        "	   ON PL.dtAnoProcesso = PD.dtAnoProcesso" &
                                        "	  AND PL.nrProcesso = PD.nrProcesso" &
                                        "	  AND PL.cdTipoProcesso = PD.cdTipoProcesso" &
                                        "	WHERE PL.PKID = " & pIdProcesso, lDAO, 0) Then Return lLista

        '+ Iterar o processamento
        Do While Not lDAO.EOF

            Dim lClsDespesa As New clsINSCON_ObjDespesa

            lClsDespesa.Ano = lDAO("dtAnoExercicio").Value
            lClsDespesa.CodigoDespesa = lDAO("cdDespesa").Value
            lClsDespesa.CodigoFonteRecurso = lDAO("cdFonteRecurso").Value
            lClsDespesa.CodigoAplicacao = lDAO("cdAplicacao").Value

            lLista.Add(lClsDespesa)

            lDAO.MoveNext()
        Loop

        '+ Limpar objetos da memória
        lDAO.Close()

        Return lLista

    End Function

    ''' <summary>
    ''' Selects INSCON_DESPESA rows of the process whose expense falls in year pAnoExercicio,
    ''' ordered by expense code. The LEFT JOINs keep rows without a funding source or application,
    ''' and those codes then come back null.
    ''' </summary>
    Private Shared Function RetornaSQLDespesasViradaAnual(pIDProcessoLicitatorio As Integer, pAnoExercicio As Short) As String
        Return String.Empty &
            "	SELECT DE.dtAno," &
            "		   DE.cdDespesa," &
            "		   FR.cdFonteRecurso," &
            "		   CA.cdAplicacao," &
            "		   IC_D.ID AS ID_INSCON_DESPESA" &
            "	FROM INSCON_DESPESA IC_D " &
            "	INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IC_D.ID_PROCESSOLICITATORIO" &
            "	INNER JOIN DESPESA DE ON DE.ID = IC_D.ID_DESPESA" &
            "	LEFT JOIN FONTERECURSO FR ON FR.ID = IC_D.ID_FONTERECURSO" &
            "	LEFT JOIN CODIGOAPLICACAO CA ON CA.ID = IC_D.ID_CODIGOAPLICACAO" &
            "	WHERE PL.PKID = " & pIDProcessoLicitatorio &
            "	  AND DE.DTANO = " & pAnoExercicio &
            "	ORDER BY DE.cdDespesa"
    End Function

    Public Shared Function MontaListaDespesasViradaAnual(pIDProcessoLicitatorio As Integer, pAnoExercicio As Short) As List(Of clsINSCON_ObjDespesaVirada)

        Dim lDAO As DAORecordset
        Dim lLista As New List(Of clsINSCON_ObjDespesaVirada)
        Dim lSQL As New System.Text.StringBuilder(String.Empty)

        lSQL.AppendLine(RetornaSQLDespesasViradaAnual(pIDProcessoLicitatorio, pAnoExercicio))

        '+ Ler os dados
        If Not clsSQL.ConsultaSqlPadrao(lSQL.ToString, lDAO, 0) Then Return lLista

        Do While Not lDAO.EOF  'Iterar o processamento

            Dim lClsDespesa As New clsINSCON_ObjDespesa

            lClsDespesa.Ano = lDAO("dtAno").Value
            lClsDespesa.CodigoDespesa = lDAO("cdDespesa").Value
            lClsDespesa.CodigoFonteRecurso = lDAO("cdFonteRecurso").Value
            lClsDespesa.CodigoAplicacao = lDAO("cdAplicacao").Value

            ' Pairs each expense with its INSCON_DESPESA ID so the caller can refer to the
            ' existing link row.
            lLista.Add(New clsINSCON_ObjDespesaVirada(lDAO("ID_INSCON_DESPESA").Value, lClsDespesa))

            lDAO.MoveNext()
        Loop

        '+ Limpar objetos da memória
        lDAO.Close()

        Return lLista

    End Function

    ''' <summary>
    ''' Uses the same mapping as MontaListaDespesasViradaAnual. This query does not return the
    ''' INSCON_DESPESA ID, so every entry gets 0 in its place.
    ''' </summary>
    Public Shared Function MontaListaDespesasOrgaoPrincipalViradaAnual(pIDProcessoLicitatorio As Integer, pAnoExercicio As Short) As List(Of clsINSCON_ObjDespesaVirada)

        Dim lDAO As DAORecordset
        Dim lLista As New List(Of clsINSCON_ObjDespesaVirada)
        Dim lSQL As New System.Text.StringBuilder(String.Empty)

        lSQL.AppendLine(RetornaSQLDespesasOrgaoPrincipalViradaAnual(pIDProcessoLicitatorio, pAnoExercicio))

        '+ Ler os dados
        If Not clsSQL.ConsultaSqlPadrao(lSQL.ToString, lDAO, 0) Then Return lLista

        Do While Not lDAO.EOF  'Iterar o processamento

            Dim lClsDespesa As New clsINSCON_ObjDespesa

            lClsDespesa.Ano = lDAO("dtAno").Value
            lClsDespesa.CodigoDespesa = lDAO("cdDespesa").Value
            lClsDespesa.CodigoFonteRecurso = lDAO("cdFonteRecurso").Value
            lClsDespesa.CodigoAplicacao = lDAO("cdAplicacao").Value

            lLista.Add(New clsINSCON_ObjDespesaVirada(0, lClsDespesa))

            lDAO.MoveNext()
        Loop

        '+ Limpar objetos da memória
        lDAO.Close()

        Return lLista

    End Function

    ''' <summary>
    ''' Keeps only expenses of the process whose agency is the one linked with
    ''' FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = -1 for pAnoExercicio. The subquery must yield one
    ''' agency: none gives no rows, and several make SQL Server fail the query. Because ORGAO is
    ''' joined on the expense's year, only expenses of that year come back.
    ''' </summary>
    Private Shared Function RetornaSQLDespesasOrgaoPrincipalViradaAnual(pIDProcessoLicitatorio As Integer, pAnoExercicio As Short) As String
        Return String.Empty &
            " SELECT DE.dtAno, DE.cdDespesa, FR.cdFonteRecurso, CA.cdAplicacao, O.cdOrgaoReduzido " &
            " FROM INSCON_DESPESA IC_D " &
            " INNER JOIN DESPESA DE ON(DE.ID = IC_D.ID_DESPESA) " &
            " LEFT JOIN FONTERECURSO FR ON FR.ID = IC_D.ID_FONTERECURSO " &
            " LEFT JOIN CODIGOAPLICACAO CA ON CA.ID = IC_D.ID_CODIGOAPLICACAO " &
            " INNER JOIN ORGAO O ON(O.dtAno = DE.dtAno " &
            "                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) " &
            " WHERE IC_D.ID_PROCESSOLICITATORIO = " & pIDProcessoLicitatorio &
            "   AND O.ID = (SELECT IC_O.ID_ORGAO  " &
            " 			 FROM INSCON_ORGAO AS IC_O " &
            " 			 INNER JOIN ORGAO O ON(O.ID = IC_O.ID_ORGAO) " &
            " 			 WHERE IC_O.ID_PROCESSOLICITATORIO = " & pIDProcessoLicitatorio &
            " 			   AND O.dtAno = " & pAnoExercicio &
            " 			   AND IC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = -1) "
    End Function

    ''' <summary>
    ''' Reads expense details through VW_DESPESA_ORGAO_CATEGORIA for the process and year. Its INNER
    ''' JOINs drop expenses that lack an application or funding source, unlike the ViradaAnual
    ''' queries. Each row becomes a clsINSCON_ObjDespesa with 0D as its last two arguments and is
    ''' added through Adiciona. The list lives in an anonymous object so the Iterate lambda can
    ''' reach it.
    ''' </summary>
    Public Shared Function RetornaListaDespesasProcesso(pIdProcesso As Integer, pAnoExercicio As Short) As clsINSCON_ListaObjDespesa

        With New With {.ObjCLS = Nothing, .Lista = New clsINSCON_ListaObjDespesa}

            Using lDAO As New clsQuery("", Nothing)
                lDAO.Append("SELECT D.dtAno, ")
                lDAO.Append("	      D.cdDespesa,")
                lDAO.Append("	      D.cdUnidadeGestora, ")
                lDAO.Append("	      D.cdOrgaoReduzido,")
                lDAO.Append("	      D.COMPOSICAO_DESPESA,")
                lDAO.Append("	      CA.cdAplicacao,")
                lDAO.Append("	      CA.nmAplicacao,")
                lDAO.Append("	      FR.cdFonteRecurso,")
                lDAO.Append("	      FR.dsFonteRecurso")
                lDAO.Append("  FROM INSCON_DESPESA ID")
                lDAO.Append(" INNER JOIN VW_DESPESA_ORGAO_CATEGORIA D ON D.ID = ID.ID_DESPESA")
                lDAO.Append(" INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
                lDAO.Append(" INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO")
                lDAO.Append(" WHERE ID_PROCESSOLICITATORIO = " & pIdProcesso)
                lDAO.Append("   AND D.dtAno = " & pAnoExercicio)

                lDAO.Open("", -1)

                lDAO.Iterate(Sub()

                                 .ObjCLS = New clsINSCON_ObjDespesa(lDAO.Field("dtAno").AsShort,
                                                                    lDAO.Field("cdDespesa").AsInteger,
                                                                    lDAO.Field("cdUnidadeGestora").AsShort,
                                                                    lDAO.Field("cdOrgaoReduzido").AsInteger,
                                                                    lDAO.Field("COMPOSICAO_DESPESA").AsString,
                                                                    lDAO.Field("cdAplicacao").AsInteger,
                                                                    lDAO.Field("nmAplicacao").AsString,
                                                                    lDAO.Field("cdFonteRecurso").AsInteger,
                                                                    lDAO.Field("dsFonteRecurso").AsString,
                                                                    0D,
                                                                    0D)
                                 .Lista.Adiciona(.ObjCLS)

                             End Sub)
            End Using

            Return .Lista

        End With

    End Function

End Class
