' Builds the database objects the program reads: the ParametrosOrcamento view, a recursive table
' function over Movimento, the FUNDEB expense view and a combined user view. It also runs a schema
' upgrade that creates and loads the IBGE municipality table and adds municipality code columns to
' Parametros. Each object builder drops its object first, ignores the result of that drop, and
' then issues CREATE, so it can run again on a database that already has the object. The upgrade
' runs inside one transaction and calls funImportaMunicipiosIBGE, which loads a
' semicolon-separated text file found under the application folder.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modQuery

''' <summary>
''' Rebuilds ParametrosOrcamento by pairing the budget parameters with the PPA parameters in force
''' for the year of the movement date. The SQL is built in the shared glbSQL variable, so any
''' earlier content of glbSQL is overwritten.
''' </summary>
Public Function fugCriaView_ParametrosOrcamento() As Boolean
    
' Starts False, so the function reports success only when the CREATE branch below sets it.
Dim lgcRetorno As Boolean

' The result of the DROP is not checked, so a view that does not exist yet does not stop the
' CREATE that follows.
supCreateRecordset("DROP VIEW ParametrosOrcamento", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma)

    glbSQL = "CREATE VIEW ParametrosOrcamento AS "
    glbSQL = glbSQL & "SELECT ParamOrcamento.*, "
    ' The COALESCE defaults cover budget rows that have no matching PPA row, because the outer
    ' join leaves those columns NULL.
    glbSQL = glbSQL & "COALESCE(IdUsaDepartamento,'N') AS IdUsaDepartamento, "
    glbSQL = glbSQL & "COALESCE(dsDepartamento, ' ') AS dsDepartamento, "
    glbSQL = glbSQL & "COALESCE(dsDeptoReduzido, ' ') AS dsDeptoReduzido, "
    glbSQL = glbSQL & "COALESCE(nrMascaraUnidade,2) AS nrMascaraUnidade, "
    glbSQL = glbSQL & "COALESCE(nrMascaraDepartamento,0) AS nrMascaraDepartamento, "
    ' When no effective date exists, the view falls back to the first of January of the movement
    ' year, built from Year(glbDtMovimento).
    glbSQL = glbSQL & "COALESCE(dtVigencia,'01/01/" & Year(VariaveisGlobais.glbDtMovimento) & "') AS dtVigencia, "
    glbSQL = glbSQL & "ParametrosPPA.dsMascaraFR AS dsMascaraFR, "
    glbSQL = glbSQL & "ParametrosPPA.dsMascaraDFFixo AS dsMascaraDFFixo, "
    glbSQL = glbSQL & "ParametrosPPA.dsMascaraDFVariavel AS dsMascaraDFVariavel "
    ' The RIGHT JOIN with ON 1=1 pairs every ParamOrcamento row with every ParametrosPPA row, and
    ' keeps budget rows even when ParametrosPPA is empty. The WHERE clause then narrows the PPA
    ' side.
    glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.ParametrosPPA RIGHT JOIN ParamOrcamento "
    glbSQL = glbSQL & "ON 1=1 "
    glbSQL = glbSQL & "WHERE "
    glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.ParametrosPPA.dtVigencia= "
    ' Keeps only the PPA row with the latest dtVigencia whose year is not after the movement year.
    ' For example, with PPA effective dates in the movement year and the year after, the earlier
    ' one is chosen.
    glbSQL = glbSQL & "(SELECT MAX(dtVigencia) FROM  " & glbPrefixoPPA & "PPA.dbo.ParametrosPPA PPAPR "
    glbSQL = glbSQL & "WHERE YEAR(PPAPR.dtVigencia) <= " & Year(VariaveisGlobais.glbDtMovimento) & ") "
    ' Rows where idUsaDepartamento is NULL pass the filter regardless of date, which lets the
    ' no-PPA case from the outer join through.
    glbSQL = glbSQL & "OR idUsaDepartamento IS NULL"
    
    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma)) = 0 Then
        lgcRetorno = True
    End If
    
    Return lgcRetorno
End Function
'SOLICITAÇÃO 295269
Public Function funSolicitacao_295269() As Boolean
    On Error GoTo errtrap

    sugBeginTrans()

    ' The table is created and filled only when it is missing. An existing table is neither
    ' reloaded nor checked for content.
    If Not fugExisteTabela("PPAMunicipioIBGE", glbDataBasePAODBC) Then
        If Not supExecutaSQL("CREATE TABLE PPAMunicipioIBGE (" & _
                                                " cdMunicipioIBGECompleto INTEGER NOT NULL, " & _
                                                " cdMunicipioIBGE         INTEGER NOT NULL, " & _
                                                " dsNomeMunicipio         VARCHAR(100) NOT NULL," & _
                                                " dsUF                    CHAR(2) NOT NULL, " & _
                                                " CONSTRAINT PK_PPAMunicipioIBGE PRIMARY KEY (cdMunicipioIBGECompleto))", 0, glbDataBasePAODBC) Then
            GoTo errtrap
        End If

        ' The import runs inside the same transaction, so a failed load also undoes the CREATE
        ' TABLE above.
        If Not funImportaMunicipiosIBGE() Then
            GoTo errtrap
        End If
    End If

    ' The old view is dropped before its table, and only if each one exists, so running this again
    ' after a successful run performs no drops.
    If fugExisteView("PR_MunicipioIBGE", glbDataBaseTCODBC) Then
        If Not supExecutaSQL("DROP VIEW PR_MunicipioIBGE", 0, glbDataBaseTCODBC) Then
            GoTo errtrap
        End If
    End If

    If fugExisteTabela("PPAPR_MUNICIPIOIBGE", glbDataBasePAODBC) Then
        If Not supExecutaSQL("DROP TABLE PPAPR_MUNICIPIOIBGE", 0, glbDataBasePAODBC) Then
            GoTo errtrap
        End If
    End If

    ' The backfill below runs only when the column is first added. On later runs the whole block
    ' is skipped, and values that were edited since are preserved.
    If Not fugExisteCampoTabela("cdMunicipioIBGECompleto", "Parametros", enuBancoFinanceira.cpXX) Then
        If Not supExecutaSQL("ALTER TABLE Parametros ADD cdMunicipioIBGECompleto INTEGER DEFAULT(0)", 0, glbDataBaseCPODBC) Then
            GoTo errtrap
        End If
        ' Explicitly sets existing rows to 0, because in SQL Server a DEFAULT added to a nullable
        ' column applies only to rows inserted later.
        If Not supExecutaSQL("UPDATE Parametros SET cdMunicipioIBGECompleto = 0", 0, glbDataBaseCPODBC) Then
            GoTo errtrap
        End If

        If glbUFPrefeitura = "PR" Then
            ' Reads the table loaded above through the PPA database prefix. This depends on the
            ' import having run first. Rows are matched on the short IBGE code, restricted to
            ' entries with UF 'PR'.
            If Not supExecutaSQL("UPDATE Parametros SET cdMunicipioIBGECompleto = PPAMunicipioIBGE.cdMunicipioIBGECompleto " & _
                                    " FROM " & glbPrefixoPPA & "PPA.dbo.PPAMunicipioIBGE PPAMunicipioIBGE" & _
                                    " WHERE Parametros.cdMunicipioIBGE = PPAMunicipioIBGE.cdMunicipioIBGE" & _
                                    "   AND PPAMunicipioIBGE.dsUF = 'PR'", 0, glbDataBaseCPODBC) Then
                GoTo errtrap
            End If
        End If
    End If

    ' Like the IBGE column, this block runs only when cdMunicipioTCE is missing, so the code move
    ' below happens once.
    If Not fugExisteCampoTabela("cdMunicipioTCE", "Parametros", enuBancoFinanceira.cpXX) Then
        If Not supExecutaSQL("ALTER TABLE Parametros ADD cdMunicipioTCE INTEGER DEFAULT(0)", 0, glbDataBaseCPODBC) Then
            GoTo errtrap
        End If

        ' For MG or SICOM users, the code already held in cdMunicipioIBGE is moved into
        ' cdMunicipioTCE. The copy must come before the zeroing on the next statement, or the
        ' value would be lost.
        If (glbUFPrefeitura = "MG" Or glbUsaSICOM = enuSICOM.Sim) Then
            If Not supExecutaSQL("UPDATE Parametros SET cdMunicipioTCE = cdMunicipioIBGE", 0, glbDataBaseCPODBC) Then
                GoTo errtrap
            End If

            If Not supExecutaSQL("UPDATE Parametros SET cdMunicipioIBGE = 0", 0, glbDataBaseCPODBC) Then
                GoTo errtrap
            End If
        End If
    End If

    ' Reached only when every step succeeded. The function sets True after the commit.
    sugCommitTrans()
    funSolicitacao_295269 = True
    Exit Function

errtrap:
    sugRollback()
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbInformation)
End Function

''' <summary>
''' Loads MunicipiosIBGE.TXT into PPAMunicipioIBGE. The file is read in two passes: first every line
''' is stored in clsTupla, then each stored line is split and mapped into insert rows. Any exception
''' shows a message and returns False.
''' </summary>
Public Function funImportaMunicipiosIBGE() As Boolean
    Dim clsDB As New clsContainerDB
    Dim clsTupla As New clsContainer
    Dim clsCampos As New clsContainer
    Dim strTupla As String = ""

    Try
        clsTupla.AddField("Tupla", enuContainerDataType.ftString)
        clsCampos.AddField("Dado", enuContainerDataType.ftString)
        ' The key field name must match the cdMunicipioIBGECompleto column that the upgrade
        ' creates as the primary key, and the service is set to insert only.
        clsDB.Inicializar("PPAMunicipioIBGE", enuBancoFinanceira.Panorama, 512)
        clsDB.Servico = enumContainerDBServico.enuSomenteInsert
        clsDB.CamposChave = "cdMunicipioIBGECompleto"

        clsDB.Data.DeleteAll()
        clsTupla.DeleteAll()

        Dim lngArquivoAImportar As Short
        Dim strArquivoAImportar As String

        lngArquivoAImportar = CShort(FreeFile6(0))

        ' The path is upper-cased so that the Replace below matches \BIN\DEBUG regardless of how
        ' the path was spelled.
        strArquivoAImportar = UCase(App6.Path)

        If fugModoDesenvolvimento() Then
            ' In development mode the file is taken from the ARQUIVOS folder instead of the build
            ' output folder.
            strArquivoAImportar = strArquivoAImportar.Replace("\BIN\DEBUG", "\ARQUIVOS")
        End If
        strArquivoAImportar += "\Cadastros\MunicipiosIBGE.TXT"

        FileOpen6(lngArquivoAImportar, strArquivoAImportar, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Do Until EOF6(lngArquivoAImportar)
            strTupla = FileLineInput6(lngArquivoAImportar)
            clsTupla.Insert()
            ' Character 160 (non-breaking space) is replaced with a plain space before the line is
            ' stored.
            clsTupla.FieldByName("Tupla").AsString = Replace(strTupla, Chr(160), " ") 'tira caracteres especiais
        Loop
        FileClose6(lngArquivoAImportar)

        clsTupla.MoveFirst()
        Do Until clsTupla.EOF
            clsCampos.DeleteAll()
            ' Each line must contain its fields in the order UF;short code;complete code;name. For
            ' example, "AA;12;3456789;Nome" yields dsUF AA, cdMunicipioIBGE 12,
            ' cdMunicipioIBGECompleto 3456789 and dsNomeMunicipio Nome.
            clsCampos.SplitS("Dado", ";", Replace(clsTupla.FieldByName("Tupla").AsString, Chr(160), " "))
            clsCampos.MoveFirst()
            clsDB.Data.Insert()

            clsDB.Data.FieldByName("dsUF").AsString = clsCampos.FieldByName("Dado").AsString
            clsCampos.MoveNext()

            ' CInt throws on a blank or non-numeric code. That sends the whole import to the Catch
            ' block, so nothing is inserted.
            clsDB.Data.FieldByName("cdMunicipioIBGE").AsInteger = CInt(clsCampos.FieldByName("Dado").AsString)
            clsCampos.MoveNext()

            clsDB.Data.FieldByName("cdMunicipioIBGECompleto").AsInteger = CInt(clsCampos.FieldByName("Dado").AsString)
            clsCampos.MoveNext()

            clsDB.Data.FieldByName("dsNomeMunicipio").AsString = clsCampos.FieldByName("Dado").AsString

            clsTupla.MoveNext()
        Loop

        ' A failed Executar leaves the Try without setting the result. The function then returns
        ' False without showing a message.
        If Not clsDB.Executar() Then
            Exit Try
        End If

        clsDB = Nothing

        funImportaMunicipiosIBGE = True

    Catch ex As Exception
        clsDB = Nothing
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Exclamation)
    End Try
End Function

''' <summary>
''' Creates an inline table function that returns the nrSequencia of every movement of type 440 or
''' 443 reachable from the given empenho's own 440/443 movements.
''' </summary>
Private Function fun_FC_RetornaListaNrSequenciaLiquidacao() As Boolean
    Dim strSQL As String = "DROP FUNCTION dbo.FC_RetornaListaNrSequenciaLiquidacao"
    Dim lgcRetorno As Boolean = False

    supExecutaSQL(strSQL, 128, glbDatabaseMvtoODBC)

    strSQL = "" & _
             " CREATE FUNCTION dbo.FC_RetornaListaNrSequenciaLiquidacao (" & _
             "    @cdUnidadeGestora INTEGER" & _
             "    ,@dtAnoEmissao INTEGER" & _
             "    ,@nrEmpenho VARCHAR(6)" & _
             "    ,@nrSequenciaSubempenho INTEGER" & _
             "    )" & _
             " RETURNS TABLE" & _
             " AS" & _
             " RETURN (" & _
             "       WITH CTE AS (" & _
             "             SELECT 1 AS 'Nivel'" & _
             "                ,nrSequencia" & _
             "                ,nrSequenciaSistema" & _
             "                ,cdTipoMovimento" & _
             "                ,cdHistoricoSistema" & _
             "             FROM Movimento" & _
             "             WHERE cdUnidadeGestora = @cdUnidadeGestora" & _
             "                AND dtAnoEmissao = @dtAnoEmissao" & _
             "                AND nrEmpenho = @nrEmpenho" & _
             "                AND nrSequenciaSubempenho = @nrSequenciaSubempenho" & _
             "                AND idEmpenho = 1" & _
             "                AND cdTipoMovimento IN (440, 443)" & _
             "             UNION ALL" & _
             "             SELECT cte.Nivel + 1" & _
             "                ,Movimento.nrSequencia" & _
             "                ,Movimento.nrSequenciaSistema" & _
             "                ,Movimento.cdTipoMovimento" & _
             "                ,Movimento.cdHistoricoSistema" & _
             "             FROM Movimento" & _
             "             INNER JOIN CTE cte ON Movimento.nrSequenciaSistema = cte.nrSequencia" & _
             "        )" & _
             "       SELECT nrSequencia" & _
             "       From CTE" & _
             "       WHERE CTE.cdTipoMovimento IN (440, 443)" & _
             "       )"

    If supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then
        lgcRetorno = True
    End If

    Return lgcRetorno
End Function

''' <summary>
''' Returns True without building the view when the NATUREZA table is missing, so callers treat that
''' case as success.
''' </summary>
Private Function fun_GP_DATAVIEW_DESPESAS_FUNDEB() As Boolean
    Dim strSQL As String = ""

    If Not fugExisteTabela("NATUREZA", glbDataBasePAODBC) Then
        Return True
    End If

    strSQL = "DROP VIEW GP_DATAVIEW_DESPESAS_FUNDEB"

    supExecutaSQL(strSQL, 128, glbDatabaseMvtoODBC)

    strSQL = "CREATE VIEW GP_DATAVIEW_DESPESAS_FUNDEB AS "
    strSQL += " SELECT DISTINCT GP.cdDespesa "
    strSQL += " 	           ,GP.dtMovimento "
    ' FUNDEB classifies each row. With exercises up to 2020, natures whose levels 1-3 are 3, 3, 1
    ' get 60 for idNivel 1 and 40 for idNivel 2. From 2021, natures whose levels 1-2 are 3, 1 get
    ' 70 or 30. A nature outside that prefix gets 99.
    strSQL += " 	           ,CASE  "
    strSQL += " 		            WHEN RelGastosEducacao.idNivel = 1 "
    If glbExercicio <= 2020 Then
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 2) = 3 "
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 3) = 1 "
        strSQL += " 			    THEN 60 "
    Else
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 2) = 1 "
        strSQL += " 			    THEN 70 "
    End If

    strSQL += " 		            WHEN RelGastosEducacao.idNivel = 2 "
    If glbExercicio <= 2020 Then
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 2) = 3 "
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 3) = 1 "
        strSQL += " 			    THEN 40 "
    Else
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			     AND .dbo.funRetornaNivel(CODIGO, 2) = 1 "
        strSQL += " 			    THEN 30 "
    End If

    strSQL += " 		            WHEN NOT ( "
    If glbExercicio <= 2020 Then
        strSQL += " 				           .dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 				       AND .dbo.funRetornaNivel(CODIGO, 2) = 3 "
        strSQL += " 				       AND .dbo.funRetornaNivel(CODIGO, 3) = 1 "
    Else
        strSQL += " 				           .dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 				       AND .dbo.funRetornaNivel(CODIGO, 2) = 1 "
    End If
    strSQL += " 				         ) "
    strSQL += " 			        THEN 99 "
    strSQL += " 		        END AS FUNDEB "
    strSQL += "                ,VE.vlLiquidado"
    strSQL += " FROM ( "
    ' Distinct integration movements with idAtualizacao 1 and idMovimento 1 or 2. The year of
    ' dtMovimento is used as dtAnoEmissao, so it matches the empenho key.
    strSQL += " 	    SELECT DISTINCT idMovimento "
    strSQL += " 		               ,cdUnidadeGestora "
    strSQL += " 		               ,YEAR(dtMovimento) AS dtAnoEmissao "
    strSQL += " 		               ,nrEmpenho "
    strSQL += " 		               ,cdDespesa "
    strSQL += " 		               ,dtMovimento "
    strSQL += " 	    FROM MovimentoIntegracaoGP "
    strSQL += " 	    WHERE idAtualizacao = 1 "
    strSQL += " 	      AND idMovimento IN (1, 2) "
    strSQL += "      ) GP "
    strSQL += " INNER JOIN VALORESEMPENHO VE ON GP.cdUnidadeGestora = VE.cdUnidadeGestora "
    strSQL += " 	                        AND GP.dtAnoEmissao = VE.dtAnoEmissao "
    strSQL += " 	                        AND GP.nrEmpenho = VE.nrEmpenho "
    strSQL += " INNER JOIN Empenho E ON E.cdUnidadeGestora = GP.cdUnidadeGestora "
    strSQL += " 	                AND E.dtAnoEmissao = GP.dtAnoEmissao "
    strSQL += " 	                AND E.nrEmpenho = GP.nrEmpenho "
    strSQL += " 	                AND E.cdUnidadeGestora = VE.cdUnidadeGestora "
    strSQL += " 	                AND E.dtAnoEmissao = VE.dtAnoEmissao "
    strSQL += " 	                AND E.nrEmpenho = VE.nrEmpenho "
    ' The OR matches either the primary or the secondary expense. Identical rows that result are
    ' merged by the outer SELECT DISTINCT.
    strSQL += " INNER JOIN RelGastosEducacao ON RelGastosEducacao.cdReduzido = E.cdDespesa "
    strSQL += " 	                         OR RelGastosEducacao.cdReduzido = E.cdDespesaSecundaria "
    strSQL += " INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DESPESA ON DESPESA.cdDespesa = GP.cdDespesa "
    strSQL += " INNER JOIN ( "
    strSQL += " 	            SELECT N.CODIGO "
    strSQL += " 		              ,REL.ID_NATUREZA_DESPESA_TORRAVO ID_NATUREZA_RELACIONADA "
    ' Nature codes in force on the first of January of glbExercicio, with TIPO.ID 1 and an active
    ' occurrence, each mapped through the relationship table to ID_NATUREZA_DESPESA_TORRAVO.
    strSQL += " 	            FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA N "
    strSQL += " 	            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_OCORRENCIA NO ON N.ID = NO.ID_NATUREZA "
    strSQL += " 	            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL NN ON NN.ID = N.ID_NATUREZA_NIVEL "
    strSQL += " 	            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA "
    strSQL += " 		                                                    AND '01/01/" & glbExercicio & "' BETWEEN NV.DATA_INICIO_VIGENCIA "
    strSQL += " 			                                                AND NV.DATA_FINAL_VIGENCIA "
    strSQL += " 	            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM TIPOORIGEM ON TIPOORIGEM.ID = NV.ID_NATUREZA_TIPO_ORIGEM "
    strSQL += " 	            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM ORIGEM ON ORIGEM.ID = TIPOORIGEM.ID_NATUREZA_ORIGEM "
    strSQL += " 	            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO TIPO ON TIPO.ID = TIPOORIGEM.ID_NATUREZA_TIPO "
    strSQL += " 	            LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO REL ON (N.ID = REL.ID_NATUREZA AND "
    strSQL += "                                                                                   '01/01/" & glbExercicio & "' BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "
    strSQL += " 			                                                                      AND REL.BASE_ORIGEM = 'N')"
    strSQL += " 	            WHERE '01/01/" & glbExercicio & "' BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
    strSQL += " 		              AND TIPO.ID = 1 "

    If glbExercicio <= 2020 Then
        ' The nature origin depends on the exercise: Siope up to 2020 and Siconfi afterwards. The
        ' enum value is written into the SQL as a number.
        strSQL += String.Format("                  AND ORIGEM.ID = {0} ", enuOrigemNatureza.Siope.GetHashCode)
    Else
        strSQL += String.Format(" 	              AND ORIGEM.ID = {0} ", enuOrigemNatureza.Siconfi.GetHashCode)
    End If
    strSQL += " 		              AND NO.ATIVADA = 'S' "
    ' This is an inner join on the related ID. Natures whose LEFT JOIN found no relationship have
    ' a NULL ID here, so they drop out of the view.
    strSQL += " 	       ) NATUREZA_RELACIONADA ON NATUREZA_RELACIONADA.ID_NATUREZA_RELACIONADA = DESPESA.idNaturezaDespesa "
    ' The view is limited to idTipo 8 and idNivel 1 or 2. The program exclusion list applies only
    ' to idNivel 1 in exercises up to 2020.
    strSQL += " WHERE RelGastosEducacao.idTipo = 8 "
    strSQL += " AND ((RelGastosEducacao.idNivel = 1"
    If glbExercicio <= 2020 Then
        strSQL += " 	AND DESPESA.cdPrograma NOT IN (121,122,123,125,126,128,131,331,841,842,843,844,846) "
    End If
    strSQL += " 	) "
    strSQL += " 	OR  (RelGastosEducacao.idNivel = 2)) "
    strSQL += " 	AND ( "

    If glbExercicio <= 2020 Then
        ' Removes specific nature subgroups. Up to 2020 these are level 5 values 01, 03 or 13
        ' under 3.3.1, and 4 followed by level 6 value 15. From 2021 the same checks move one
        ' level up, at levels 4 and 5 under 3.1.
        strSQL += " 		    NOT (.dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 2) = 3 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 3) = 1 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 5) IN (01, 03, 13) "
        strSQL += " 			) "
        strSQL += " 		AND NOT (.dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 2) = 3 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 3) = 1 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 5) = 4 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 6) = 15 "
        strSQL += " 			) "
    Else
        strSQL += " 		    NOT (.dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 2) = 1 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 4) IN (01, 03, 13) "
        strSQL += " 			) "
        strSQL += " 		AND NOT (.dbo.funRetornaNivel(CODIGO, 1) = 3 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 2) = 1 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 4) = 4 "
        strSQL += " 			 AND .dbo.funRetornaNivel(CODIGO, 5) = 15 "
        strSQL += " 			) "

        ' For RS only, an extra exclusion tests cdNaturezaDespesa instead of CODIGO, at levels
        ' 3.1.90.4.15.
        If glbUFPrefeitura = "RS" Then
            strSQL += " 		AND NOT (.dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3 "
            strSQL += " 			 AND .dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1 "
            strSQL += " 			 AND .dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 90 "
            strSQL += " 			 AND .dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 4 "
            strSQL += " 			 AND .dbo.funRetornaNivel(cdNaturezaDespesa, 5) = 15 "
            strSQL += " 			) "
        End If
    End If
    strSQL += " 		) "

    If Not supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then
        Return False
    End If

    Return True

End Function

''' <summary>
''' Rebuilds DATAVIEW_USUARIO and returns the result of the CREATE. The result of the DROP before it
''' is ignored.
''' </summary>
Private Function fun_DATAVIEW_USUARIO() As Boolean
    supExecutaSQL("DROP VIEW DATAVIEW_USUARIO", 128, glbDatabaseMvtoODBC)

    ' Combines the user tables of four databases into one view. Each source adds its own offset to
    ' cdUsuario and its own name prefix: 1000/PL-, 2000/CP-, 3000/ST- and 9000/IA-. For example,
    ' cdUsuario 5 from CPC becomes 2005 with name CP-<nmUsuario>. The generated codes stay
    ' distinct only while cdUsuario is below the gap between offsets. UNION also drops rows that
    ' are fully identical.
    Return supExecutaSQL("CREATE VIEW DATAVIEW_USUARIO AS " &
                         "SELECT " &
                         "       (cdUsuario+1000) cdUsuarioSistema" &
                         "     , 'PL-' + nmUsuario nmUsuarioSistema" &
                         "     , cdUsuario" &
                         "     , nmUsuario" &
                         "     , nmCompletoUsuario" &
                         "     , dsEmail" &
                         "     , inPlanilha" &
                         "     , NrCPFCGC" &
                         $"    , {glbPrefixoSql}CPE{glbExercicio}.dbo.FC_CpfCnpjFormatado(NrCPFCGC,1) nrCPFFormatado " &
                         "  FROM " & glbPrefixoSql & "CPO.dbo.Usuario" &
                         " UNION " &
                         "SELECT " &
                         "       (cdUsuario+2000) cdUsuarioSistema" &
                         "     , 'CP-' + nmUsuario nmUsuarioSistema" &
                         "     , cdUsuario" &
                         "     , nmUsuario" &
                         "     , nmCompletoUsuario" &
                         "     , dsEmail" &
                         "     , inPlanilha" &
                         "     , NrCPFCGC" &
                         $"    , {glbPrefixoSql}CPE{glbExercicio}.dbo.FC_CpfCnpjFormatado(NrCPFCGC,1) nrCPFFormatado " &
                         "  FROM " & glbPrefixoSql & "CPC.dbo.Usuario" &
                         " UNION " &
                         "SELECT " &
                         "       (cdUsuario+3000) cdUsuarioSistema" &
                         "     , 'ST-' + nmUsuario nmUsuarioSistema" &
                         "     , cdUsuario" &
                         "     , nmUsuario" &
                         "     , nmCompletoUsuario" &
                         "     , dsEmail" &
                         "     , inPlanilha" &
                         "     , NrCPFCGC" &
                         $"    , {glbPrefixoSql}CPE{glbExercicio}.dbo.FC_CpfCnpjFormatado(NrCPFCGC,1) nrCPFFormatado " &
                         "  FROM " & glbPrefixoSql & "CPT.dbo.Usuario" &
                         " UNION " &
                         "SELECT " &
                         "       (cdUsuario+9000) cdUsuarioSistema" &
                         "     , 'IA-' + nmUsuario nmUsuarioSistema" &
                         "     , cdUsuario" &
                         "     , nmUsuario" &
                         "     , nmCompletoUsuario" &
                         "     , dsEmail" &
                         "     , inPlanilha" &
                         "     , NrCPFCGC" &
                         $"    , {glbPrefixoSql}CPE{glbExercicio}.dbo.FC_CpfCnpjFormatado(NrCPFCGC,1) nrCPFFormatado " &
                         "  FROM " & glbPrefixoSql & "IAJalbenia.dbo.Usuario", 512, glbDatabaseMvtoODBC)

End Function

End Module
