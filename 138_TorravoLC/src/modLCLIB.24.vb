' Builds SQL Server views that merge contract, contract-party and amendment data from the
' application's own tables. When the UF argument is "PR", they also take rows from tables in a
' second database, whose name comes from glbDatabaseODBCIAPR's connection string. Each of the five
' routines follows the same sequence: ask funPrecisaCriarView whether to skip, drop the existing
' view when creation is forced, assemble one CREATE VIEW statement in parSQL, and run it through
' supExecutaSQL on glbDataBaseODBC. The local and linked branches of each view are joined with
' UNION ALL and must list their columns in the same order, padding absent ones with NULL. Errors
' are shown to the user as a critical message rather than raised.
Imports System.Drawing.Color
Imports System.Reflection

Imports [AS].Comum
Imports [AS].GridPaginada

Imports LC.Resources
Imports Newtonsoft.Json

Imports Torravo.LC.modLCLIB.tpServicoRest
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports VBLibrary.VB6VariantMethods

Partial Public Module modLCLIB

    ''' <summary>
    ''' Recreates DATAVIEW_CONTRATO from contracts whose instrument row has type 1, with a second
    ''' branch for "PR". When parForcarCriacao is False, whether any work happens depends on
    ''' funPrecisaCriarView with 1, the same number the view emits in nrVersao. When it is True, the
    ''' view is first dropped if fugExisteView finds it. Nothing is returned, so failure shows up
    ''' only as a message box or a view left unchanged.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_CONTRATO(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)
        Dim parSQL As String = ""
        Try

            ' Without forcing, a False answer from funPrecisaCriarView ends the routine before any
            ' SQL runs. A True answer falls through to the CREATE without dropping anything here.
            If parForcarCriacao = False AndAlso Not funPrecisaCriarView("DATAVIEW_CONTRATO", 1) Then
                Exit Sub 'Não precisa verificar e não precisa mudar nada
            ElseIf parForcarCriacao AndAlso fugExisteView("DATAVIEW_CONTRATO", Nothing) Then
                'Apaga a view se já existir
                parSQL = "DROP VIEW DATAVIEW_CONTRATO"
                ' A failed DROP stops the routine, so the CREATE is never sent while the old view
                ' still exists.
                If Not supExecutaSQL(parSQL, 0, glbDataBaseODBC) Then
                    Exit Sub
                End If
            End If

            ' The reset matters because on the forced path parSQL still holds the DROP text;
            ' without it the CREATE would be appended to that statement.
            parSQL = ""
            parSQL = parSQL & " CREATE VIEW DATAVIEW_CONTRATO "
            parSQL = parSQL & " AS "
            ' ORIGEM marks local rows 'LC' and linked rows 'MELVIREN', so readers of the view can tell
            ' the sources apart.
            parSQL = parSQL & " SELECT 'LC' AS ORIGEM "
            parSQL = parSQL & "  ,C.dtAnoInstrumentoContratual "
            parSQL = parSQL & "  ,C.nrInstrumentoContratual "
            parSQL = parSQL & "  ,C.dsMotivo "
            parSQL = parSQL & "  ,C.dsPenalidade "
            parSQL = parSQL & "  ,C.dtLimite "
            parSQL = parSQL & "  ,C.dtOrdemServico "
            parSQL = parSQL & "  ,C.dtAssinaturaContratada "
            parSQL = parSQL & "  ,C.dtRescisao "
            parSQL = parSQL & "  ,C.dtExpiracao "
            parSQL = parSQL & "  ,C.cdOrdenador "
            parSQL = parSQL & "  ,C.TpSubContratacao "
            parSQL = parSQL & "  ,C.TpFornecimento "
            parSQL = parSQL & "  ,C.dsMultaRescisoria "
            parSQL = parSQL & "  ,C.dsInadimplencia "
            parSQL = parSQL & "  ,C.cdIntegrante "
            parSQL = parSQL & "  ,C.dtInicioContrato "
            parSQL = parSQL & "  ,C.cdUnidadeGestora "
            parSQL = parSQL & "  ,C.CdTipoOrigemAto "
            parSQL = parSQL & "  ,C.cdIdentificadorEntidadeOrigemLicitacao "
            parSQL = parSQL & "  ,C.idPrevisaoCessaoContratual "
            parSQL = parSQL & "  ,C.cdTipoFormaPagamentoContrato "
            parSQL = parSQL & "  ,C.dsMultaContratualOutras "
            parSQL = parSQL & "  ,C.cdTipoGarantiaContrato "
            parSQL = parSQL & "  ,C.dsGarantiaContrato "
            parSQL = parSQL & "  ,C.nrCNPJCPF "
            parSQL = parSQL & "  ,C.cdRegimeExecucaoTCE "
            parSQL = parSQL & "  ,C.tpDocControladorEncargo "
            parSQL = parSQL & "  ,C.nrDocControladorEncargo "
            parSQL = parSQL & "  ,C.nmControladorEncargo "
            parSQL = parSQL & "  ,C.tpDocFiscal "
            parSQL = parSQL & "  ,C.nrDocFiscal "
            parSQL = parSQL & "  ,C.nmFiscal "
            parSQL = parSQL & "  ,C.vlRescisao "
            parSQL = parSQL & "  ,C.dsArtigo "
            parSQL = parSQL & "  ,C.inExame_Previo "
            parSQL = parSQL & "  ,C.PKID "
            parSQL = parSQL & "  ,C.FL_INICIO_CONTRATO_DEPENDE "
            parSQL = parSQL & "  ,C.FL_ORDENADOR_ASSINOU "
            parSQL = parSQL & "  ,C.FL_REPRESENTANTE_ASSINOU "
            parSQL = parSQL & "  ,C.DS_OBJETO_CONTRATO "
            parSQL = parSQL & "  ,C.DS_CLAUSULA_FINANCEIRA "
            parSQL = parSQL & "  ,C.VL_GARANTIA "
            parSQL = parSQL & "  ,C.VL_GARANTIA_PERC "
            parSQL = parSQL & "  ,C.DS_CLAUSULA_GARANTIA "
            parSQL = parSQL & "  ,C.nmRepresentanteContratada "
            parSQL = parSQL & "  ,C.nrCPFContratada "
            parSQL = parSQL & "  ,C.nrRGContratada "
            parSQL = parSQL & "  ,C.nrIdentContrato "
            parSQL = parSQL & "  ,C.inOrgaoOficialPublicacaoTCEPR "
            parSQL = parSQL & "  ,C.nrIdentContratoAnterior "
            parSQL = parSQL & "  ,C.cdTipoParteContrato "
            parSQL = parSQL & "  ,C.cdRegimeContratacao "
            parSQL = parSQL & "  ,C.nrRescisao "
            parSQL = parSQL & "  ,C.vlMultaRescisao "

            ' Local rows have no sequence of their own, so a constant 0 fills the slot that the
            ' linked branch fills from its idSequencia column.
            parSQL = parSQL & "  ,0 AS idSequencia "
            parSQL = parSQL & "  ,IC.dtInstrumentoContratual "
            parSQL = parSQL & "  ,IC.tpInstrumentoContratual "
            parSQL = parSQL & "  ,IC.dtAnoProcesso "
            parSQL = parSQL & "  ,IC.cdTipoProcesso "
            parSQL = parSQL & "  ,IC.nrProcesso "
            parSQL = parSQL & "  ,IC.cdFornecedor "
            parSQL = parSQL & "  ,IC.dtProrrogacao "
            ' Contract value is not taken from the local tables. The NULL keeps the column
            ' position, and only linked rows carry a vlContrato.
            parSQL = parSQL & "  ,NULL AS vlContrato "
            parSQL = parSQL & "  ,1 AS nrVersao "

            ' The inner join drops any contract with no InstrumentoContratual row matching on
            ' year, number and managing unit. The tpInstrumentoContratual = 1 condition further
            ' limits the result to instruments of that type.
            parSQL = parSQL & " FROM CONTRATO C "
            parSQL = parSQL & " INNER JOIN InstrumentoContratual IC ON IC.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual "
            parSQL = parSQL & "  AND IC.nrInstrumentoContratual = C.nrInstrumentoContratual "
            parSQL = parSQL & "  AND IC.cdUnidadeGestora = C.cdUnidadeGestora "
            parSQL = parSQL & "  AND IC.tpInstrumentoContratual = 1 "

            ' The linked branch is added only for the exact string "PR"; any other value,
            ' including "pr" or an empty string, yields a view of local rows only. Unlike the
            ' fiscal view, this routine does not check whether glbDatabaseODBCIAPR is set.
            If parUF = "PR" Then

                ' UNION ALL keeps every row from both sources, duplicates included. Columns are
                ' matched by position, not by name, and the view takes its column names from the
                ' first SELECT.
                parSQL = parSQL & " UNION ALL "
                parSQL = parSQL & " SELECT 'MELVIREN' AS ORIGEM "
                parSQL = parSQL & "  ,dtAnoInstrumentoContratual "
                parSQL = parSQL & "  ,nrInstrumentoContratual "
                parSQL = parSQL & "  ,dsMotivo "
                parSQL = parSQL & "  ,dsPenalidade "
                parSQL = parSQL & "  ,dtLimite "
                parSQL = parSQL & "  ,dtOrdemServico "
                parSQL = parSQL & "  ,dtAssinaturaContratada "
                parSQL = parSQL & "  ,dtRescisao "
                parSQL = parSQL & "  ,dtExpiracao "
                parSQL = parSQL & "  ,cdOrdenador "
                parSQL = parSQL & "  ,TpSubContratacao "
                parSQL = parSQL & "  ,TpFornecimento "
                parSQL = parSQL & "  ,dsMultaRescisoria "
                parSQL = parSQL & "  ,dsInadimplencia "
                parSQL = parSQL & "  ,cdIntegrante "
                parSQL = parSQL & "  ,dtInicioContrato "
                parSQL = parSQL & "  ,cdUnidadeGestora "
                parSQL = parSQL & "  ,CdTipoOrigemAto "
                parSQL = parSQL & "  ,cdIdentificadorEntidadeOrigemLicitacao "
                parSQL = parSQL & "  ,idPrevisaoCessaoContratual "
                parSQL = parSQL & "  ,cdTipoFormaPagamentoContrato "
                parSQL = parSQL & "  ,dsMultaContratualOutras "
                parSQL = parSQL & "  ,cdTipoGarantiaContrato "
                parSQL = parSQL & "  ,dsGarantiaContrato "
                parSQL = parSQL & "  ,nrCNPJCPF "
                parSQL = parSQL & "  ,cdRegimeExecucaoTCE "
                parSQL = parSQL & "  ,tpDocControladorEncargo "
                parSQL = parSQL & "  ,nrDocControladorEncargo "
                parSQL = parSQL & "  ,nmControladorEncargo "
                parSQL = parSQL & "  ,tpDocFiscal "
                parSQL = parSQL & "  ,nrDocFiscal "
                parSQL = parSQL & "  ,nmFiscal "
                ' These NULL columns stand in for fields that exist only locally, each sitting at
                ' the same position as in the first branch. For example, the 34th column holds
                ' C.vlRescisao for 'LC' rows and NULL for 'MELVIREN' rows. A column added to one
                ' branch needs one at the same position in the other.
                parSQL = parSQL & "  ,NULL AS vlRescisao "
                parSQL = parSQL & "  ,NULL AS dsArtigo "
                parSQL = parSQL & "  ,NULL AS inExame_Previo "
                parSQL = parSQL & "  ,NULL AS PKID "
                parSQL = parSQL & "  ,NULL AS FL_INICIO_CONTRATO_DEPENDE "
                parSQL = parSQL & "  ,NULL AS FL_ORDENADOR_ASSINOU "
                parSQL = parSQL & "  ,NULL AS FL_REPRESENTANTE_ASSINOU "
                parSQL = parSQL & "  ,NULL AS DS_OBJETO_CONTRATO "
                parSQL = parSQL & "  ,NULL AS DS_CLAUSULA_FINANCEIRA "
                parSQL = parSQL & "  ,NULL AS VL_GARANTIA "
                parSQL = parSQL & "  ,NULL AS VL_GARANTIA_PERC "
                parSQL = parSQL & "  ,NULL AS DS_CLAUSULA_GARANTIA "
                parSQL = parSQL & "  ,NULL AS nmRepresentanteContratada "
                parSQL = parSQL & "  ,NULL AS nrCPFContratada "
                parSQL = parSQL & "  ,NULL AS nrRGContratada "
                parSQL = parSQL & "  ,NULL AS nrIdentContrato "
                parSQL = parSQL & "  ,NULL AS inOrgaoOficialPublicacaoTCEPR "
                parSQL = parSQL & "  ,NULL AS nrIdentContratoAnterior "
                parSQL = parSQL & "  ,NULL AS cdTipoParteContrato "
                parSQL = parSQL & "  ,NULL AS cdRegimeContratacao "
                parSQL = parSQL & "  ,NULL AS nrRescisao "
                parSQL = parSQL & "  ,NULL AS vlMultaRescisao "

                ' Linked rows carry their own idSequencia at the position where local rows have
                ' the constant 0.
                parSQL = parSQL & "  ,idSequencia "
                parSQL = parSQL & "  ,dtInstrumentoContratual "
                parSQL = parSQL & "  ,tpInstrumentoContratual "
                parSQL = parSQL & "  ,dtAnoProcesso "
                parSQL = parSQL & "  ,cdTipoProcesso "
                parSQL = parSQL & "  ,nrProcesso "
                parSQL = parSQL & "  ,cdFornecedor "
                parSQL = parSQL & "  ,dtProrrogacao "
                parSQL = parSQL & "  ,vlContrato "
                parSQL = parSQL & "  ,1 AS nrVersao "

                ' The table is named in three parts, database.DBO.table, with the database name
                ' taken from the linked connection's Connect string by funRetornaNomeBanco. The
                ' view therefore reads it through glbDataBaseODBC's server, and the name is fixed
                ' into the view text when the view is created.
                parSQL = parSQL & " FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_CONTRATOCREDENCIAMENTO "

            End If

            ' The result of the CREATE is not checked, and the routine ends the same way whether
            ' it succeeded or not.
            Call supExecutaSQL(parSQL, 512, glbDataBaseODBC)

        Catch ex As Exception
            ' Any exception is translated from Err and shown as a critical message box. It is not
            ' rethrown, so the caller continues as if the view had been built.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates DATAVIEW_FISCAL_CONTRATO, a distinct list of people with document type code,
    ''' document number, name and document type label. The rows come from INTEGRANTE and, for "PR"
    ''' when a linked database is set, from two person tables there. It passes 2 to
    ''' funPrecisaCriarView, matching the nrVersao 2 it emits, while the other views here use 1.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_FISCAL_CONTRATO(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)
        Dim parSQL As String = ""
        Try

            ' The forced path drops the view only if it exists, so forcing on a database without
            ' the view goes straight to the CREATE.
            If parForcarCriacao = False AndAlso Not funPrecisaCriarView("DATAVIEW_FISCAL_CONTRATO", 2) Then
                Exit Sub 'Não precisa verificar e não precisa mudar nada
            ElseIf parForcarCriacao AndAlso fugExisteView("DATAVIEW_FISCAL_CONTRATO", Nothing) Then
                'Apaga a view se já existir
                parSQL = "DROP VIEW DATAVIEW_FISCAL_CONTRATO"
                If Not supExecutaSQL(parSQL, 0, glbDataBaseODBC) Then
                    Exit Sub
                End If
            End If

            parSQL = ""
            parSQL = parSQL & " CREATE VIEW DATAVIEW_FISCAL_CONTRATO "
            parSQL = parSQL & " AS "
            ' DISTINCT over the derived table removes rows that appear in both sources with the
            ' same type, number, name and label. The constant nrVersao added outside the derived
            ' table does not affect which rows are kept.
            parSQL = parSQL & " SELECT DISTINCT x.* "
            parSQL = parSQL & "  ,2 AS nrVersao "
            parSQL = parSQL & " FROM ( "


            ' The operator And evaluates both operands, so IsEmpty6 is called even when parUF is
            ' not "PR". The linked part ends in UNION ALL, which is why it has to come before the
            ' INTEGRANTE SELECT that closes the derived table.
            If parUF = "PR" And Not IsEmpty6(glbDatabaseODBCIAPR) Then

                parSQL = parSQL & " 	SELECT A.tpDocumento "
                parSQL = parSQL & " 		,A.nrDocumento "
                parSQL = parSQL & " 		,A.nmPessoa "
                parSQL = parSQL & " 		,B.sgTipoDocumento "
                parSQL = parSQL & " 	FROM ( "
                parSQL = parSQL & " 		SELECT tpDocumento "
                ' nrDocumento is cast to VARCHAR(20) in both linked tables so its type matches the
                ' string produced by the INTEGRANTE branch.
                parSQL = parSQL & " 			,CAST(nrDocumento AS VARCHAR(20)) AS nrDocumento "
                parSQL = parSQL & " 			,nmPessoa "
                parSQL = parSQL & " 		FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.TCEPR_PessoaAM AS G "
                ' This inner UNION already removes duplicate rows between the two linked person
                ' tables before the type join.
                parSQL = parSQL & " 		UNION "
                parSQL = parSQL & " 		SELECT tpDocumento "
                parSQL = parSQL & " 			,CAST(nrDocumento AS VARCHAR(20)) AS nrDocumento "
                parSQL = parSQL & " 			,nmPessoa "
                parSQL = parSQL & " 		FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.TCEPR_InexistenciaDocumentoPessoa AS K "
                parSQL = parSQL & " 		) AS A "
                parSQL = parSQL & " 	INNER JOIN " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.TCEPR_TipoDocumentoPessoa AS B ON A.tpDocumento = B.idTipoDocumentoPessoa "
                ' Only type ids 2 and 3 are kept, the same codes the INTEGRANTE branch assigns to
                ' IN_PESSOA_FISICA_JURIDICA 1 and 2. Linked rows of any other type are excluded.
                parSQL = parSQL & " 		AND B.idTipoDocumentoPessoa IN ( 2 ,3 ) "
                parSQL = parSQL & " 	UNION ALL "

            End If

            ' IN_PESSOA_FISICA_JURIDICA 1 maps to tpDocumento 2 with label 'CPF', and 2 maps to 3
            ' with 'CNPJ'. Any other value, including NULL, maps to 0 with 'ESTRANGEIRO' and the
            ' foreign document number.
            parSQL = parSQL & " 	SELECT CASE  "
            parSQL = parSQL & " 			WHEN IN_PESSOA_FISICA_JURIDICA = 1 "
            parSQL = parSQL & " 				THEN 2 "
            parSQL = parSQL & " 			WHEN IN_PESSOA_FISICA_JURIDICA = 2 "
            parSQL = parSQL & " 				THEN 3 "
            parSQL = parSQL & " 			ELSE 0 "
            parSQL = parSQL & " 			END AS tpDocumento "
            parSQL = parSQL & " 		,CASE  "
            parSQL = parSQL & " 			WHEN IN_PESSOA_FISICA_JURIDICA = 1 "
            ' Converting through bigint drops leading zeros before the text cast, so a stored CPF
            ' of 01234567890 becomes '1234567890'. A value that is not numeric makes the
            ' conversion fail when the view is queried.
            parSQL = parSQL & " 				THEN cast((convert(bigint ,nrCPF)) as varchar(20))  "
            parSQL = parSQL & " 			WHEN IN_PESSOA_FISICA_JURIDICA = 2 "
            parSQL = parSQL & " 				THEN cast((convert(bigint ,NR_CNPJ )) as varchar(20))  "
            parSQL = parSQL & " 			ELSE NR_DOCUMENTO_ESTRANGEIRO "
            parSQL = parSQL & " 			END AS nrDocumento "
            parSQL = parSQL & " 		,nmIntegrante AS nmPessoa "
            parSQL = parSQL & " 		,CASE  "
            parSQL = parSQL & " 			WHEN IN_PESSOA_FISICA_JURIDICA = 1 "
            parSQL = parSQL & " 				THEN 'CPF' "
            parSQL = parSQL & " 			WHEN IN_PESSOA_FISICA_JURIDICA = 2 "
            parSQL = parSQL & " 				THEN 'CNPJ' "
            parSQL = parSQL & " 			ELSE 'ESTRANGEIRO' "
            parSQL = parSQL & " 			END AS sgTipoDocumento "
            parSQL = parSQL & " 	FROM INTEGRANTE "
            ' The derived table has to be aliased; the outer x.* refers to this alias.
            parSQL = parSQL & " 	) X "


            Call supExecutaSQL(parSQL, 512, glbDataBaseODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates DATAVIEW_TERMO_ADITIVO_ITEM: the per-item quantity and unit-price changes of
    ''' amendments, joined to their operation type description. For "PR" a branch is added from the
    ''' linked amendment item table.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_TERMO_ADITIVO_ITEM(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)
        Dim parSQL As String = ""
        Try

            If parForcarCriacao = False AndAlso Not funPrecisaCriarView("DATAVIEW_TERMO_ADITIVO_ITEM", 1) Then
                Exit Sub 'Não precisa verificar e não precisa mudar nada
            ElseIf parForcarCriacao AndAlso fugExisteView("DATAVIEW_TERMO_ADITIVO_ITEM", Nothing) Then
                'Apaga a view se já existir
                parSQL = "DROP VIEW DATAVIEW_TERMO_ADITIVO_ITEM"
                If Not supExecutaSQL(parSQL, 0, glbDataBaseODBC) Then
                    Exit Sub
                End If
            End If

            parSQL = ""
            parSQL = parSQL & " CREATE VIEW DATAVIEW_TERMO_ADITIVO_ITEM "
            parSQL = parSQL & " AS "
            parSQL = parSQL & " SELECT 'LC' AS ORIGEM "
            parSQL = parSQL & "  ,PKID "
            parSQL = parSQL & "  ,NR_TERMO_ADITIVO "
            parSQL = parSQL & "  ,QT_ITEM_ANTERIOR "
            parSQL = parSQL & "  ,QT_ITEM "
            parSQL = parSQL & "  ,VL_UNITARIO_ANTERIOR "
            parSQL = parSQL & "  ,VL_UNITARIO "
            parSQL = parSQL & "  ,VL_INDICE "
            parSQL = parSQL & "  ,FK_CONTRATO_ITEM "
            parSQL = parSQL & "  ,CD_TERMO_ADITIVO_TCE "
            parSQL = parSQL & "  ,ID_TIPO_OPERACAO_ADITIVO_CONTRATO "
            parSQL = parSQL & "  ,DSTIPOOPERACAOADITIVOCONTRATO "
            parSQL = parSQL & "  ,1 AS nrVersao "
            parSQL = parSQL & " FROM TERMO_ADITIVO_ITEM "
            ' The inner join drops any item whose ID_TIPO_OPERACAO_ADITIVO_CONTRATO has no row in
            ' TIPOOPERACAOADITIVOCONTRATO. The unqualified DSTIPOOPERACAOADITIVOCONTRATO comes
            ' from that joined table.
            parSQL = parSQL & " INNER JOIN TIPOOPERACAOADITIVOCONTRATO TOA ON TOA.idTipoOperacaoAditivoContrato = TERMO_ADITIVO_ITEM.ID_TIPO_OPERACAO_ADITIVO_CONTRATO "

            If parUF = "PR" Then

                parSQL = parSQL & " UNION ALL "
                parSQL = parSQL & " SELECT 'MELVIREN' AS ORIGEM "
                parSQL = parSQL & "  ,PKID "
                parSQL = parSQL & "  ,NR_TERMO_ADITIVO "
                parSQL = parSQL & "  ,QT_ITEM_ANTERIOR "
                parSQL = parSQL & "  ,QT_ITEM "
                parSQL = parSQL & "  ,VL_UNITARIO_ANTERIOR "
                parSQL = parSQL & "  ,VL_UNITARIO "
                parSQL = parSQL & "  ,VL_INDICE "
                ' The view takes the name FK_CONTRATO_ITEM from the first branch, so linked item
                ' keys land in that column by position whatever this alias says.
                parSQL = parSQL & "  ,FK_CONTRATO_CREDENCIAMENTO_ITEM AS FK_CONTRATO_ITEM "
                parSQL = parSQL & "  ,CD_TERMO_ADITIVO_TCE "
                parSQL = parSQL & "  ,ID_TIPO_OPERACAO_ADITIVO_CONTRATO "
                parSQL = parSQL & "  ,DSTIPOOPERACAOADITIVOCONTRATO "
                parSQL = parSQL & "  ,1 AS nrVersao "
                parSQL = parSQL & " FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_TERMOADITIVOCREDENCIAMENTO_ITEM "
                ' The linked branch joins against the linked database's own operation type table,
                ' not the local one, so each source's descriptions come from its own lookup.
                parSQL = parSQL & " INNER JOIN " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.TCEPR_TipoOperacaoAditivoContrato TOA ON TOA.idTipoOperacaoAditivoContrato = LC_TERMOADITIVOCREDENCIAMENTO_ITEM.ID_TIPO_OPERACAO_ADITIVO_CONTRATO "

            End If

            Call supExecutaSQL(parSQL, 512, glbDataBaseODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates DATAVIEW_TERMOADITIVOXTIPOADITIVO, which pairs each amendment with the kinds of
    ''' change it makes. It adds the operation type description and, where present, the rescission
    ''' motive description.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_TERMOADITIVOXTIPOADITIVO(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)
        Dim parSQL As String = ""
        Try

            If parForcarCriacao = False AndAlso Not funPrecisaCriarView("DATAVIEW_TERMOADITIVOXTIPOADITIVO", 1) Then
                Exit Sub 'Não precisa verificar e não precisa mudar nada
            ElseIf parForcarCriacao AndAlso fugExisteView("DATAVIEW_TERMOADITIVOXTIPOADITIVO", Nothing) Then
                'Apaga a view se já existir
                parSQL = "DROP VIEW DATAVIEW_TERMOADITIVOXTIPOADITIVO"
                If Not supExecutaSQL(parSQL, 0, glbDataBaseODBC) Then
                    Exit Sub
                End If
            End If

            parSQL = ""
            parSQL = parSQL & " CREATE VIEW DATAVIEW_TERMOADITIVOXTIPOADITIVO "
            parSQL = parSQL & " AS "
            parSQL = parSQL & " SELECT 'LC' AS ORIGEM "
            parSQL = parSQL & "  ,cdUnidadeGestora "
            parSQL = parSQL & "  ,dtAnoInstrumentoContratual "
            parSQL = parSQL & "  ,nrInstrumentoContratual "
            parSQL = parSQL & "  ,nrTermoAditivo "
            parSQL = parSQL & "  ,dtTipoAditivo "
            parSQL = parSQL & "  ,cdTermoAditivoTCE "
            ' The id columns are qualified with the table name because TOA and TM carry columns of
            ' the same names; unqualified, they would be ambiguous.
            parSQL = parSQL & "  ,TERMOADITIVOXTIPOADITIVO.idTipoOperacaoAditivoContrato "
            parSQL = parSQL & "  ,TOA.dsTipoOperacaoAditivoContrato "
            parSQL = parSQL & "  ,cdResponsavel "
            parSQL = parSQL & "  ,TERMOADITIVOXTIPOADITIVO.idTipoMotivoRescisaoContrato "
            parSQL = parSQL & "  ,TM.dsTipoMotivoRescisaoContrato "
            parSQL = parSQL & "  ,cdCessionario "
            parSQL = parSQL & "  ,dtLimite "
            parSQL = parSQL & "  ,1 AS nrVersao "
            parSQL = parSQL & " FROM TERMOADITIVOXTIPOADITIVO "
            parSQL = parSQL & " INNER JOIN TIPOOPERACAOADITIVOCONTRATO TOA ON TOA.idTipoOperacaoAditivoContrato = TERMOADITIVOXTIPOADITIVO.idTipoOperacaoAditivoContrato "
            ' The LEFT JOIN keeps rows with no rescission motive, or with one missing from
            ' TIPOMOTIVORESCISAOCONTRATO, giving NULL for dsTipoMotivoRescisaoContrato. The INNER
            ' JOIN above, by contrast, removes rows whose operation type is not found.
            parSQL = parSQL & " LEFT JOIN TIPOMOTIVORESCISAOCONTRATO TM ON TM.idTipoMotivoRescisaoContrato = TERMOADITIVOXTIPOADITIVO.idTipoMotivoRescisaoContrato "

            If parUF = "PR" Then

                parSQL = parSQL & " UNION ALL "
                parSQL = parSQL & " SELECT 'MELVIREN' AS ORIGEM "
                parSQL = parSQL & "  ,cdUnidadeGestora "
                parSQL = parSQL & "  ,dtAnoInstrumentoContratual "
                parSQL = parSQL & "  ,nrInstrumentoContratual "
                parSQL = parSQL & "  ,nrTermoAditivo "
                parSQL = parSQL & "  ,dtTipoAditivo "
                parSQL = parSQL & "  ,cdTermoAditivoTCE "
                parSQL = parSQL & "  ,LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoOperacaoAditivoContrato "
                parSQL = parSQL & "  ,TOA.dsTipoOperacaoAditivoContrato "
                parSQL = parSQL & "  ,cdResponsavel "
                parSQL = parSQL & "  ,LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoMotivoRescisaoContrato "
                parSQL = parSQL & "  ,TM.dsTipoMotivoRescisaoContrato "
                parSQL = parSQL & "  ,cdCessionario "
                parSQL = parSQL & "  ,dtLimite "
                parSQL = parSQL & "  ,1 AS nrVersao "
                parSQL = parSQL & " FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO "
                parSQL = parSQL & " INNER JOIN " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.TCEPR_TipoOperacaoAditivoContrato TOA ON TOA.idTipoOperacaoAditivoContrato = LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoOperacaoAditivoContrato "
                ' The same join rules apply in the linked branch, against that database's own
                ' lookup tables.
                parSQL = parSQL & " LEFT JOIN " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.TCEPR_TipoMotivoRescisaoContrato TM ON TM.idTipoMotivoRescisaoContrato = LC_TERMOADITIVOXTIPOADITIVOCREDENCIAMENTO.idTipoMotivoRescisaoContrato "

            End If

            Call supExecutaSQL(parSQL, 512, glbDataBaseODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates DATAVIEW_TERMO_ADITIVO from the amendment header rows: dates, value, description,
    ''' responsible parties and signing flags, with a "PR" branch from the linked amendment table.
    ''' </summary>
    Private Sub sugCriaDATAVIEW_TERMO_ADITIVO(ByVal parUF As String, Optional ByVal parForcarCriacao As Boolean = False)
        Dim parSQL As String = ""
        Try

            If parForcarCriacao = False AndAlso Not funPrecisaCriarView("DATAVIEW_TERMO_ADITIVO", 1) Then
                Exit Sub 'Não precisa verificar e não precisa mudar nada
            ElseIf parForcarCriacao AndAlso fugExisteView("DATAVIEW_TERMO_ADITIVO", Nothing) Then
                'Apaga a view se já existir
                parSQL = "DROP VIEW DATAVIEW_TERMO_ADITIVO"
                If Not supExecutaSQL(parSQL, 0, glbDataBaseODBC) Then
                    Exit Sub
                End If
            End If

            parSQL = ""
            parSQL = parSQL & " CREATE VIEW DATAVIEW_TERMO_ADITIVO "
            parSQL = parSQL & " AS "
            parSQL = parSQL & " SELECT 'LC' AS ORIGEM "
            parSQL = parSQL & "  ,PKID "
            parSQL = parSQL & "  ,dtAnoInstrumentoContratual "
            parSQL = parSQL & "  ,nrInstrumentoContratual "
            parSQL = parSQL & "  ,nrTermoAditivo "
            parSQL = parSQL & "  ,dtTermoAditivo "
            parSQL = parSQL & "  ,dtExpiracao "
            parSQL = parSQL & "  ,dsTermoAditivo "
            parSQL = parSQL & "  ,vlTermo "
            parSQL = parSQL & "  ,cdTermoAditivoTCE "
            parSQL = parSQL & "  ,cdUnidadeGestora "
            parSQL = parSQL & "  ,tpDocControladorEncargo "
            parSQL = parSQL & "  ,nrDocControladorEncargo "
            parSQL = parSQL & "  ,nmControladorEncargo "
            parSQL = parSQL & "  ,tpDocFiscal "
            parSQL = parSQL & "  ,nrDocFiscal "
            parSQL = parSQL & "  ,nmFiscal "
            parSQL = parSQL & "  ,nrCNPJCPF "
            parSQL = parSQL & "  ,cdOrdenador "
            parSQL = parSQL & "  ,cdUsuario "
            ' TERMOADITIVO contributes no limit date, so NULL fills that slot while the linked
            ' branch supplies its dtLimite there. In the other direction, the linked branch pads
            ' the eight columns from idTipoAlteracaoValorTCEMG to DT_ASSINATURA with NULL.
            parSQL = parSQL & "  ,NULL AS dtLimite "
            parSQL = parSQL & "  ,idTipoAlteracaoValorTCEMG "
            parSQL = parSQL & "  ,DS_COMPLEMENTAR "
            parSQL = parSQL & "  ,TP_REGIME_EXECUCAO "
            parSQL = parSQL & "  ,TP_FORNECIMENTO "
            parSQL = parSQL & "  ,TP_ALTERACAO_CONTRATUAL "
            parSQL = parSQL & "  ,FL_ORDENADOR_ASSINOU "
            parSQL = parSQL & "  ,FL_REPRESENTANTE_ASSINOU "
            parSQL = parSQL & "  ,DT_ASSINATURA "
            parSQL = parSQL & "  ,1 AS nrVersao "
            parSQL = parSQL & " FROM TERMOADITIVO "

            If parUF = "PR" Then

                parSQL = parSQL & " UNION ALL "
                parSQL = parSQL & " SELECT 'MELVIREN' AS ORIGEM "
                ' The linked table's key is ID. Aliasing it PKID keeps it at position 2, so keys
                ' from both sources share one column; read it together with ORIGEM to tell them
                ' apart.
                parSQL = parSQL & "  ,ID AS PKID "
                parSQL = parSQL & "  ,dtAnoInstrumentoContratual "
                parSQL = parSQL & "  ,nrInstrumentoContratual "
                parSQL = parSQL & "  ,nrTermoAditivo "
                parSQL = parSQL & "  ,dtTermoAditivo "
                parSQL = parSQL & "  ,dtExpiracao "
                parSQL = parSQL & "  ,dsTermoAditivo "
                parSQL = parSQL & "  ,vlTermo "
                parSQL = parSQL & "  ,cdTermoAditivoTCE "
                parSQL = parSQL & "  ,cdUnidadeGestora "
                parSQL = parSQL & "  ,tpDocControladorEncargo "
                parSQL = parSQL & "  ,nrDocControladorEncargo "
                parSQL = parSQL & "  ,nmControladorEncargo "
                parSQL = parSQL & "  ,tpDocFiscal "
                parSQL = parSQL & "  ,nrDocFiscal "
                parSQL = parSQL & "  ,nmFiscal "
                parSQL = parSQL & "  ,nrCNPJCPF "
                parSQL = parSQL & "  ,cdOrdenador "
                parSQL = parSQL & "  ,cdUsuario "
                parSQL = parSQL & "  ,dtLimite "
                parSQL = parSQL & "  ,NULL AS idTipoAlteracaoValorTCEMG "
                parSQL = parSQL & "  ,NULL AS DS_COMPLEMENTAR "
                parSQL = parSQL & "  ,NULL AS TP_REGIME_EXECUCAO "
                parSQL = parSQL & "  ,NULL AS TP_FORNECIMENTO "
                parSQL = parSQL & "  ,NULL AS TP_ALTERACAO_CONTRATUAL "
                parSQL = parSQL & "  ,NULL AS FL_ORDENADOR_ASSINOU "
                parSQL = parSQL & "  ,NULL AS FL_REPRESENTANTE_ASSINOU "
                parSQL = parSQL & "  ,NULL AS DT_ASSINATURA "
                parSQL = parSQL & "  ,1 AS nrVersao "

                parSQL = parSQL & " FROM " & funRetornaNomeBanco(glbDatabaseODBCIAPR.Connect) & ".DBO.LC_TERMOADITIVOCREDENCIAMENTO "

            End If

            Call supExecutaSQL(parSQL, 512, glbDataBaseODBC)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
