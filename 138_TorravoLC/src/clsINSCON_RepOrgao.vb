' Reads the órgãos linked to a licitation process and turns each database row into
' clsINSCON_ObjOrgao or clsINSCON_ObjOrgaoInsCon objects. Private helpers build the SQL text. The
' public Retorna methods run that text through clsQuery, or, on the expense-based path, through
' clsSQL.ConsultaSqlPadrao and a DAORecordset. ConsultaOrgaosProcesso hands the same SQL to a
' clsConsultaF2 lookup opened on the calling form. MontaSqlQueryINSCON_Orgao only returns a query
' string for a caller to run. The process id and year are written straight into the SQL, and the
' shared parameter InControlaUsuarioOrgao can add a per-user join.
Imports [AS].Comum

''' <summary>
''' Holds shared query methods plus one instance lookup method, and keeps no state between calls.
''' </summary>
Public Class clsINSCON_RepOrgao

    ''' <summary>
    ''' Lists the órgãos attached to the process through ORGAOPROCESSO. ORGAO is joined by year and
    ''' reduced code, and PROCESSOLICITATORIO by its three-part key, so only rows of the process
    ''' whose PKID is pID_PROCESSOLICITATORIO count. Returns an empty list when nothing matches.
    ''' </summary>
    Public Shared Function RetornaListaOrgaosProcesso(pID_PROCESSOLICITATORIO As Integer, _
                                                      Optional pAnoExercicio As Int16 = 0) As List(Of clsINSCON_ObjOrgao)

        Dim L_Orgaos As New List(Of clsINSCON_ObjOrgao)

        Using _Qry_Orgaos As clsQuery = clsQuery.NewRaw()
            With _Qry_Orgaos
                .Append("SELECT O.dtAno")
                .Append("     , O.cdOrgao")
                .Append("     , O.cdOrgaoReduzido")
                .Append("     , O.naOrgao")
                .Append("     , O.nmOrgao")
                .Append("     , OP.anProcAdm")
                .Append("     , OP.msProcAdm")
                .Append("     , OP.nrProcAdm")
                .Append("     , OP.inProcAdmPrincipal")
                .Append("     , OP.nrRequisicao")
                .Append("     , OP.nrProtocolo")
                .Append("     , OP.ID_MODULO_1DOC")
                .Append("     , OP.CHAVE_1DOC")
                .Append("  FROM ORGAOPROCESSO OP")
                .Append(" INNER JOIN ORGAO O")
                ' ORGAO is matched on year as well as reduced code. Without the year, one
                ' ORGAOPROCESSO row would pair with the same reduced code in every year.
                .Append("    ON O.dtAno = OP.dtAnoExercicio")
                .Append("   AND O.cdOrgaoReduzido = OP.cdOrgaoReduzido")

                .Append(" INNER JOIN PROCESSOLICITATORIO PL")
                .Append("    ON PL.dtAnoProcesso = OP.dtAnoProcesso")
                .Append("   AND PL.cdTipoProcesso = OP.cdTipoProcesso")
                .Append("   AND PL.nrProcesso = OP.nrProcesso")

                .Append(String.Format(" WHERE PL.PKID = {0}", pID_PROCESSOLICITATORIO))

                ' The default 0, or any negative value, leaves out the year filter, so rows from
                ' every exercise year of the process come back.
                If pAnoExercicio > 0 Then
                    .Append(String.Format("   AND OP.dtAnoExercicio = {0}", pAnoExercicio))
                End If

                ' Callers receive the órgãos sorted by year, then by reduced code.
                .Append(" ORDER BY O.dtAno")
                .Append("        , O.cdOrgaoReduzido")
                .Open()

                ' The lambda runs once per row and reads the current row through the enclosing
                ' With block. nmOrgao fills NomeOrgao and naOrgao fills NomeOrgaoReduzido.
                ' ID_MODULO_1DOC is read as nullable, so a missing module stays Nothing instead of
                ' becoming zero.
                .Iterate(Sub()
                             Dim _ObjOrgao As New clsINSCON_ObjOrgao

                             _ObjOrgao.Ano = .Field("dtAno").AsShort
                             _ObjOrgao.CodigoOrgao = .Field("cdOrgao").AsString
                             _ObjOrgao.CodigoReduzido = .Field("cdOrgaoReduzido").AsInteger
                             _ObjOrgao.NomeOrgao = .Field("nmOrgao").AsString
                             _ObjOrgao.NomeOrgaoReduzido = .Field("naOrgao").AsString
                             _ObjOrgao.AnoProcessoAdministrativo = .Field("anProcAdm").AsShort
                             _ObjOrgao.MesProcessoAdministrativo = .Field("msProcAdm").AsShort
                             _ObjOrgao.NumeroProcessoAdministrativo = .Field("nrProcAdm").AsInteger
                             _ObjOrgao.ProcessoAdministrativoPrincipal = .Field("inProcAdmPrincipal").AsShort
                             _ObjOrgao.NumeroRequisicao = .Field("nrRequisicao").AsString
                             _ObjOrgao.NumeroProtocolo = .Field("nrProtocolo").AsString
                             _ObjOrgao.IdModulo1Doc = .Field("ID_MODULO_1DOC").AsIntegerNullable()
                             _ObjOrgao.Chave1Doc = .Field("CHAVE_1DOC").AsString

                             L_Orgaos.Add(_ObjOrgao)
                         End Sub)

            End With
        End Using

        Return L_Orgaos

    End Function

    ''' <summary>
    ''' Chooses between two sources. When pPesquisarOrgaosApartirDespesa is False, it reads the
    ''' process's INSCON_ORGAO links with their administrative-process and 1Doc data. When True, it
    ''' derives the órgãos from the process's expenses, which supply only the identity fields.
    ''' </summary>
    Public Shared Function RetornaListaOrgaosInstrumentoContratual(pID_PROCESSOLICITATORIO As Integer,
                                                                   pAnoExercicio As Int16,
                                                                   pPesquisarOrgaosApartirDespesa As Boolean) As List(Of clsINSCON_ObjOrgaoInsCon)

        Dim _SQL As String = String.Empty
        Dim L_Orgaos As New List(Of clsINSCON_ObjOrgaoInsCon)

        If pPesquisarOrgaosApartirDespesa = False Then
            Using _Qry_Orgaos As clsQuery = clsQuery.NewRaw()
                With _Qry_Orgaos
                    ' No user code is passed, so the helper turns the per-user filter off, and
                    ' every linked órgão of the process is returned whatever
                    ' InControlaUsuarioOrgao holds.
                    .Append(RetornaSQLOrgaosInstrumentoContratual(pID_PROCESSOLICITATORIO, pAnoExercicio))
                    .Open()

                    .Iterate(Sub()
                                 Dim _ObjOrgao As New clsINSCON_ObjOrgao
                                 Dim _ObjOrgaoInsCon As clsINSCON_ObjOrgaoInsCon

                                 _ObjOrgao.Ano = .Field("dtAno").AsShort
                                 _ObjOrgao.CodigoOrgao = .Field("cdOrgao").AsString
                                 _ObjOrgao.CodigoReduzido = .Field("cdOrgaoReduzido").AsInteger
                                 _ObjOrgao.NomeOrgao = .Field("nmOrgao").AsString
                                 _ObjOrgao.NomeOrgaoReduzido = .Field("naOrgao").AsString
                                 _ObjOrgao.AnoProcessoAdministrativo = .Field("ANO_PROCESSO_ADMINISTRATIVO").AsShort
                                 _ObjOrgao.MesProcessoAdministrativo = .Field("MES_PROCESSO_ADMINISTRATIVO").AsShort
                                 _ObjOrgao.NumeroProcessoAdministrativo = .Field("NUMERO_PROCESSO_ADMINISTRATIVO").AsInteger
                                 _ObjOrgao.ProcessoAdministrativoPrincipal = .Field("FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL").AsShort
                                 _ObjOrgao.IdModulo1Doc = .Field("ID_MODULO_1DOC").AsIntegerNullable()
                                 _ObjOrgao.Chave1Doc = .Field("CHAVE_1DOC").AsString

                                 ' ID is the INSCON_ORGAO row id and ID_ORGAO is the ORGAO row id;
                                 ' both go to the wrapper with the filled órgão.
                                 _ObjOrgaoInsCon = New clsINSCON_ObjOrgaoInsCon(.Field("ID").AsInteger, .Field("ID_ORGAO").AsInteger, _ObjOrgao)

                                 L_Orgaos.Add(_ObjOrgaoInsCon)
                             End Sub)
                End With
            End Using
        Else
            Dim _Rst_Orgaos As VBLibrary.DAORecordset

            ' ConsultaSqlPadrao fills _Rst_Orgaos through pSnapshot. When it returns False,
            ' nothing is read and the list stays empty.
            If clsSQL.ConsultaSqlPadrao(pSql:=RetornaSQLOrgaosDespesasInstrumentoContratual(pID_PROCESSOLICITATORIO, pAnoExercicio), pSnapshot:=_Rst_Orgaos) = True Then
                While Not _Rst_Orgaos.EOF
                    ' Values are assigned from .Value with implicit conversion.
                    ' Administrative-process, requisition, protocol and 1Doc properties keep their
                    ' defaults on this path.
                    Dim _ObjOrgao As New clsINSCON_ObjOrgao With {.Ano = _Rst_Orgaos.Item("dtAno").Value,
                                                              .CodigoOrgao = _Rst_Orgaos.Item("cdOrgao").Value,
                                                              .CodigoReduzido = _Rst_Orgaos.Item("cdOrgaoReduzido").Value,
                                                              .NomeOrgao = _Rst_Orgaos.Item("nmOrgao").Value,
                                                              .NomeOrgaoReduzido = _Rst_Orgaos.Item("naOrgao").Value}

                    ' The expense SQL always returns 0 as ID, so these wrappers carry no
                    ' INSCON_ORGAO row id.
                    Dim _ObjOrgaoInsCon As New clsINSCON_ObjOrgaoInsCon(_Rst_Orgaos.Item("ID").Value, _Rst_Orgaos.Item("ID_ORGAO").Value, _ObjOrgao)

                    L_Orgaos.Add(_ObjOrgaoInsCon)

                    ' Without MoveNext the loop would never reach EOF.
                    _Rst_Orgaos.MoveNext()
                End While

                ' The recordset is closed only inside the branch where the query succeeded.
                _Rst_Orgaos.Close()
            End If
        End If

        Return L_Orgaos

    End Function

    ''' <summary>
    ''' Returns the órgão flagged as principal for the process and year, or Nothing when no row has
    ''' the flag. TOP 1 in the SQL means at most one row is read.
    ''' </summary>
    Public Shared Function RetornaOrgaoPrincipalInstrumentoContratual(pID_ProcessoLicitatorio As Integer, _
                                                                      pAnoExercicio As Int16) As clsINSCON_ObjOrgaoInsCon

        Dim _ObjOrgaoInsCon As clsINSCON_ObjOrgaoInsCon

        Using _Qry_Orgao As clsQuery = clsQuery.NewRaw()
            _Qry_Orgao.Append(RetornaSQLOrgaoPrincipalInstrumentoContratual(pID_ProcessoLicitatorio, pAnoExercicio))
            _Qry_Orgao.Open()

            ' The field reads run only when a row exists, so an empty result yields Nothing rather
            ' than a read on an empty query.
            If _Qry_Orgao.HasRecords Then
                Dim _ObjOrgao = New clsINSCON_ObjOrgao With {.Ano = _Qry_Orgao.Field("dtAno").AsShort,
                                                             .CodigoOrgao = _Qry_Orgao.Field("cdOrgao").AsString,
                                                             .CodigoReduzido = _Qry_Orgao.Field("cdOrgaoReduzido").AsInteger,
                                                             .NomeOrgao = _Qry_Orgao.Field("nmOrgao").AsString,
                                                             .NomeOrgaoReduzido = _Qry_Orgao.Field("naOrgao").AsString,
                                                             .AnoProcessoAdministrativo = _Qry_Orgao.Field("ANO_PROCESSO_ADMINISTRATIVO").AsShort,
                                                             .MesProcessoAdministrativo = _Qry_Orgao.Field("MES_PROCESSO_ADMINISTRATIVO").AsShort,
                                                             .NumeroProcessoAdministrativo = _Qry_Orgao.Field("NUMERO_PROCESSO_ADMINISTRATIVO").AsInteger,
                                                             .ProcessoAdministrativoPrincipal = _Qry_Orgao.Field("FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL").AsShort,
                                                             .IdModulo1Doc = _Qry_Orgao.Field("ID_MODULO_1DOC").AsIntegerNullable,
                                                             .Chave1Doc = _Qry_Orgao.Field("CHAVE_1DOC").AsString}

                _ObjOrgaoInsCon = New clsINSCON_ObjOrgaoInsCon(_Qry_Orgao.Field("ID").AsInteger, _Qry_Orgao.Field("ID_ORGAO").AsInteger, _ObjOrgao)
            Else
                _ObjOrgaoInsCon = Nothing
            End If
        End Using

        Return _ObjOrgaoInsCon

    End Function

    ''' <summary>
    ''' Builds SQL that walks INSCON_DESPESA to DESPESA to ORGAO, matching ORGAO on the expense's
    ''' year and reduced code. There is no DISTINCT, so an órgão appears once for each matching
    ''' expense row. The year filter is always written, on DE.dtAno.
    ''' </summary>
    Private Shared Function RetornaSQLOrgaosDespesasInstrumentoContratual(pID_PROCESSOLICITATORIO As Integer,
                                                                          pAnoExercicio As Int16) As String

        Dim _SQL As String = String.Empty

        _SQL += "	SELECT 0 AS ID, "
        _SQL += "        O.ID AS ID_ORGAO, "
        _SQL += "        O.dtAno, "
        _SQL += "		   O.cdOrgao, "
        _SQL += "		   O.cdOrgaoReduzido, "
        _SQL += "		   O.naOrgao, "
        _SQL += "		   O.nmOrgao "
        _SQL += "	FROM INSCON_DESPESA IC_D "
        _SQL += "	INNER JOIN DESPESA DE ON(DE.ID = IC_D.ID_DESPESA) "
        _SQL += "	INNER JOIN ORGAO O ON(O.dtAno = DE.dtAno "
        _SQL += "	                  AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) "
        _SQL += "	WHERE IC_D.ID_PROCESSOLICITATORIO = " & pID_PROCESSOLICITATORIO
        _SQL += "	  AND DE.dtAno = " & CStr(pAnoExercicio)
        _SQL += "	ORDER BY O.dtAno, O.cdOrgaoReduzido "

        Return _SQL

    End Function

    ''' <summary>
    ''' Builds the INSCON_ORGAO query shared by RetornaListaOrgaosInstrumentoContratual and
    ''' ConsultaOrgaosProcesso, with optional year and user filters.
    ''' </summary>
    Private Shared Function RetornaSQLOrgaosInstrumentoContratual(pID_PROCESSOLICITATORIO As Integer, _
                                                                  pAnoExercicio As Int16, _
                                                                  Optional pCdUsuario As Integer = 0) As String
        Dim _SQL As String = String.Empty
        ' The general parameter is read on every call and used as a Boolean that switches the
        ' UsuarioOrgao join on.
        Dim INCONTRM_CONTROLA_USUARIO_ORGAO As Boolean = glbParametrosGerais.RetornaValorParametro("InControlaUsuarioOrgao")

        ' A user code of 0 always disables the user filter, even when the parameter is on. Without
        ' this, the SQL would filter on cdUsuario = 0.
        If (pCdUsuario = 0) Then
            INCONTRM_CONTROLA_USUARIO_ORGAO = False
        End If

        _SQL = "	SELECT IC_O.ID, "
        _SQL &= "        O.ID AS ID_ORGAO, "
        _SQL &= "        O.dtAno, "
        _SQL &= "		   O.cdOrgao, "
        _SQL &= "		   O.cdOrgaoReduzido, "
        _SQL &= "		   O.NaOrgao, "
        _SQL &= "		   O.nmOrgao, "
        _SQL &= "		   IC_O.ANO_PROCESSO_ADMINISTRATIVO, "
        _SQL &= "		   IC_O.MES_PROCESSO_ADMINISTRATIVO, "
        _SQL &= "		   IC_O.NUMERO_PROCESSO_ADMINISTRATIVO, "
        _SQL &= "		   IC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL, "
        _SQL &= "		   IC_O.ID_MODULO_1DOC, "
        _SQL &= "		   IC_O.CHAVE_1DOC, "
        ' nrnivel is 'S' when another ORGAO of the same year has a code that starts with this
        ' órgão's code, and 'A' otherwise. For example, if '01' has a sibling row '0102', then
        ' '01' gets 'S' and '0102' gets 'A' unless some longer code begins with '0102'.
        _SQL &= "       Case WHEN (SELECT Count(*) FROM Orgao T1 WHERE T1.DtAno = O.DtAno And T1.CdOrgao Like O.CdOrgao + '%' AND t1.cdorgao <> O.cdorgao) > 0 THEN 'S' ELSE 'A' END AS nrnivel "
        _SQL &= "	FROM INSCON_ORGAO IC_O "
        _SQL &= "	INNER JOIN ORGAO O ON(O.ID = IC_O.ID_ORGAO) "

        ' This join and the cdUsuario condition below are added under the same flag. The join
        ' alone would repeat each órgão once for every user allowed on it.
        If (INCONTRM_CONTROLA_USUARIO_ORGAO) Then
            _SQL &= " INNER JOIN UsuarioOrgao UO"
            _SQL &= "    ON UO.DtAno = O.DtAno"
            _SQL &= "   AND UO.cdOrgaoReduzido = O.cdOrgaoReduzido"
        End If

        _SQL &= "	WHERE IC_O.ID_PROCESSOLICITATORIO = " & pID_PROCESSOLICITATORIO

        ' A year of 0 skips the filter and returns links from every year.
        If (pAnoExercicio <> 0) Then
            _SQL &= "	  AND O.dtAno = " & CStr(pAnoExercicio)
        End If

        ' Restricts the joined UsuarioOrgao rows to the given user, so only órgãos that user is
        ' linked to remain.
        If (INCONTRM_CONTROLA_USUARIO_ORGAO) Then
            _SQL &= "   AND UO.cdUsuario = " & CStr(pCdUsuario)
        End If

        _SQL &= "	ORDER BY O.dtAno, O.cdOrgaoReduzido "

        Return _SQL
    End Function

    ''' <summary>
    ''' Builds the query for the principal órgão. Unlike the list query, the year is always
    ''' filtered, so passing 0 matches only rows whose dtAno is 0.
    ''' </summary>
    Private Shared Function RetornaSQLOrgaoPrincipalInstrumentoContratual(pID_PROCESSOLICITATORIO As Integer, _
                                                                          pAnoExercicio As Int16) As String
        Dim _SQL As String = String.Empty

        _SQL &= "	SELECT TOP 1 IC_O.ID, "
        _SQL &= "	       O.ID AS ID_ORGAO, "
        _SQL &= "        O.dtAno, "
        _SQL &= "		   O.cdOrgao, "
        _SQL &= "		   O.cdOrgaoReduzido, "
        _SQL &= "		   O.naOrgao, "
        _SQL &= "		   O.nmOrgao, "
        _SQL &= "        IC_O.ANO_PROCESSO_ADMINISTRATIVO, "
        _SQL &= "        IC_O.MES_PROCESSO_ADMINISTRATIVO, "
        _SQL &= "		   IC_O.NUMERO_PROCESSO_ADMINISTRATIVO, "
        _SQL &= "        FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL, "
        _SQL &= "        ID_MODULO_1DOC,"
        _SQL &= "        CHAVE_1DOC"
        _SQL &= "	FROM INSCON_ORGAO IC_O "
        _SQL &= "	INNER JOIN ORGAO O ON(O.ID = IC_O.ID_ORGAO) "
        _SQL &= "	WHERE IC_O.ID_PROCESSOLICITATORIO = " & pID_PROCESSOLICITATORIO
        _SQL &= "	  AND O.dtAno = " & CStr(pAnoExercicio)
        ' -1 is the flag value that MontaSqlQueryINSCON_Orgao also shows as 'PRINCIPAL'.
        _SQL &= "	  AND IC_O.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = -1"

        Return _SQL
    End Function

    ''' <summary>
    ''' Opens a clsConsultaF2 lookup over the process's linked órgãos for the year. The list is
    ''' limited to the user's órgãos when InControlaUsuarioOrgao is on and pCdUsuario is nonzero. It
    ''' returns the chosen cdOrgaoReduzido, or 0 when nothing is chosen.
    ''' </summary>
    Public Function ConsultaOrgaosProcesso(pIdProcesso As Integer,
                                           pAno As Int16,
                                           pCdUsuario As Integer,
                                           pFormChamador As SUControls.SUForm) As Integer

        Dim _SQL As String = String.Empty

        Dim INCONTRM_CONTROLA_USUARIO_ORGAO As Boolean = glbParametrosGerais.RetornaValorParametro("InControlaUsuarioOrgao")

        _SQL = RetornaSQLOrgaosInstrumentoContratual(pIdProcesso, pAno, pCdUsuario)

        Dim _ConsultaF2 As New clsConsultaF2

        With _ConsultaF2
            .TituloConsulta = "Consulta Órgão Requerente"
            .NomeTabela = "INSCON_ORGAO"
            .Retorno = "cdOrgaoReduzido"
            .FormChamador = pFormChamador

            ' These columns must exist in the SQL's result. nrNivel is the 'S'/'A' column computed
            ' in RetornaSQLOrgaosInstrumentoContratual.
            .AdicionaCampoLista("cdOrgao", "Código", 12, False, False)
            .AdicionaCampoLista("nrNivel", "Tipo", 4, False, False)
            .AdicionaCampoLista("cdOrgaoReduzido", "Reduzido", 8, False, False)
            .AdicionaCampoLista("naOrgao", "Órgão", 50, True, False)

            .SQL = _SQL.ToString
            .ExecutaConsulta()

            ' ItemSelect is text and is converted implicitly to the Integer return value. An empty
            ' selection returns 0 instead of failing that conversion.
            If .ItemSelect <> String.Empty Then
                Return .ItemSelect
            Else
                Return 0
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns, without running it, a query with one row per INSCON_ORGAO link of the process in
    ''' the given year. Each linked órgão is expanded into its parent levels by code prefix.
    ''' </summary>
    Public Shared Function MontaSqlQueryINSCON_Orgao(pIdProcesso As Integer,
                                                     pAnoExercicio As Int16) As String

        Dim _SQL As New System.Text.StringBuilder(String.Empty)

        _SQL.AppendLine("SELECT ORGAO.cdOrgao AS cdOrgao,")
        _SQL.AppendLine("	      ORGAO.nmOrgao AS nmOrgao,")
        _SQL.AppendLine("	      ORGAO.naOrgao AS naOrgao,")
        _SQL.AppendLine("	      ORGAO.sgOrgao AS sgOrgao,")
        ' Formats the code prefixes with dots. For a cdOrgao of '010203', the unit code shows
        ' '01.02' and the department code shows '01.02.03'.
        _SQL.AppendLine("	      LEFT(UNIDADE.cdOrgao, 2) + '.' + SUBSTRING(UNIDADE.cdOrgao, 3, 2)  AS cdUnidade,")
        _SQL.AppendLine("	      UNIDADE.NmOrgao AS nmUnidade,")
        _SQL.AppendLine("	      UNIDADE.NaOrgao AS naUnidade,")
        _SQL.AppendLine("	      UNIDADE.sgOrgao AS sgUnidade,")
        _SQL.AppendLine("	      LEFT(DEPARTAMENTO.cdOrgao, 2) + '.' + SUBSTRING(DEPARTAMENTO.cdOrgao, 3, 2) + '.' + RIGHT(DEPARTAMENTO.cdOrgao, 2)  AS cdDepartamento,")
        _SQL.AppendLine("	      DEPARTAMENTO.NmOrgao AS nmDepartamento,")
        _SQL.AppendLine("	      DEPARTAMENTO.sgOrgao AS sgDepartamento,")
        _SQL.AppendLine("	      IO.NUMERO_REQUISICAO AS nrRequisicao,")
        _SQL.AppendLine("	      IO.NUMERO_PROTOCOLO AS nrProtocolo,")
        _SQL.AppendLine("	      IO.NUMERO_PROCESSO_ADMINISTRATIVO AS nrProcAdm,")
        _SQL.AppendLine("	      IO.MES_PROCESSO_ADMINISTRATIVO AS msProcAdm,")
        _SQL.AppendLine("	      IO.ANO_PROCESSO_ADMINISTRATIVO AS anProcAdm,")
        _SQL.AppendLine("	      CASE IO.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL WHEN -1 THEN 'PRINCIPAL' ELSE '' END AS inProcAdmPrincipal")
        _SQL.AppendLine("     , M.DESCRICAO AS DESCRICAO_MODULO_1DOC")
        _SQL.AppendLine("     , IO.CHAVE_1DOC")
        _SQL.AppendLine("  FROM INSCON_ORGAO IO ")
        _SQL.AppendLine(" INNER JOIN ORGAO O ON O.ID = IO.ID_ORGAO")
        ' The alias ORGAO is the two-character parent of the linked órgão O, and UNIDADE is its
        ' four-character parent. Both are inner joins, so a link whose prefix has no ORGAO row in
        ' that year is dropped. DEPARTAMENTO is a left join, so a missing six-character parent
        ' only leaves those columns null.
        _SQL.AppendLine(" INNER JOIN ORGAO AS ORGAO ON ORGAO.cdOrgao = LEFT(O.cdOrgao,2) AND ORGAO.dtAno = O.dtAno")
        _SQL.AppendLine(" INNER JOIN ORGAO AS UNIDADE ON UNIDADE.cdOrgao = LEFT(O.cdOrgao,4) AND UNIDADE.dtAno = O.dtAno")
        _SQL.AppendLine("  LEFT JOIN ORGAO AS DEPARTAMENTO ON DEPARTAMENTO.cdOrgao = LEFT(O.cdOrgao,6) AND DEPARTAMENTO.dtAno = O.dtAno")
        ' A left join, so links with no 1Doc module still appear, with a null description.
        _SQL.AppendLine("  LEFT JOIN MODULO_1DOC M")
        _SQL.AppendLine("    ON M.ID = IO.ID_MODULO_1DOC")
        _SQL.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", pIdProcesso))
        ' The year is always filtered here; a year of 0 is not treated as "all years".
        _SQL.AppendLine(String.Format("   AND O.dtAno = {0}", pAnoExercicio))

        Return _SQL.ToString

    End Function

End Class
