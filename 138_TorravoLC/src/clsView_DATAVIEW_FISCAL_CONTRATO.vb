' Builds the SQL for a view listing document type, document number, name, type label and
' cdIntegrante in one SELECT DISTINCT. Rows always come from INTEGRANTE, and also from two person
' tables in the integrated base when the MELVIREN integration is on. AdicionaSQL writes the text
' into the clsQuery it receives, and funRetornaLeftIntegrante supplies the LEFT JOIN that links
' each integrated row back to an INTEGRANTE by document type and number.
Imports [AS].Comum

Public Class clsView_DATAVIEW_FISCAL_CONTRATO
    Inherits clsViewBase

    ''' <summary>
    ''' Returned through the Versao override; nothing in this class changes it.
    ''' </summary>
    Private _Versao As Int16 = 3
    Protected Overrides ReadOnly Property Versao() As Int16
        Get
            Return _Versao
        End Get
    End Property

    Protected Overrides Sub AdicionaSQL(ByVal query As clsQuery)

        ' The outer DISTINCT collapses rows that are identical in every column after the UNION ALL
        ' below, so a person found in both sources with the same values appears once.
        query.Append(" SELECT DISTINCT x.* ")
        query.Append(" FROM ( ")


        ' Without integration the derived table X holds only the INTEGRANTE branch, so the
        ' trailing UNION ALL must stay inside this If.
        If modXLIB.glbSistema.IntegracaoMELVIREN.Integrado Then

            query.Append(" 	SELECT A.tpDocumento ")
            query.Append(" 		,A.nrDocumento ")
            query.Append(" 		,A.nmPessoa ")
            query.Append(" 		,B.sgTipoDocumento ")
            query.Append(" 		,A.cdIntegrante ")
            query.Append(" 	FROM ( ")
            query.Append(" 		SELECT tpDocumento ")
            query.Append(" 			,CAST(nrDocumento AS VARCHAR(20)) AS nrDocumento ")
            query.Append(" 			,nmPessoa ")
            ' Integrated rows with no matching INTEGRANTE get cdIntegrante 0 instead of NULL from
            ' the left join.
            query.Append(" 			,COALESCE(I.CDINTEGRANTE, 0) AS cdIntegrante ")
            query.Append(" 		FROM {0}.DBO.TCEPR_PessoaAM AS G ", modXLIB.glbSistema.IntegracaoMELVIREN.NomeBase)
            query.Append(funRetornaLeftIntegrante("G.TPDOCUMENTO", "G.NRDOCUMENTO"))
            query.Append(" 		UNION ")
            query.Append(" 		SELECT tpDocumento ")
            query.Append(" 			,CAST(nrDocumento AS VARCHAR(20)) AS nrDocumento ")
            query.Append(" 			,nmPessoa ")
            query.Append(" 			,COALESCE(I.CDINTEGRANTE, 0) AS cdIntegrante ")
            query.Append(" 		FROM {0}.DBO.TCEPR_InexistenciaDocumentoPessoa AS K ", modXLIB.glbSistema.IntegracaoMELVIREN.NomeBase)
            query.Append(funRetornaLeftIntegrante("K.TPDOCUMENTO", "K.NRDOCUMENTO"))
            query.Append(" 		) AS A ")
            ' The inner join keeps only document types 2 and 3 and takes sgTipoDocumento from the
            ' type table; other types from either source are dropped.
            query.Append(" 	INNER JOIN {0}.DBO.TCEPR_TipoDocumentoPessoa AS B ON A.tpDocumento = B.idTipoDocumentoPessoa ", modXLIB.glbSistema.IntegracaoMELVIREN.NomeBase)
            query.Append(" 		AND B.idTipoDocumentoPessoa IN ( 2 ,3 ) ")
            query.Append(" 	UNION ALL ")
        End If

        query.Append(" 	SELECT CASE  ")
        query.Append(" 			WHEN IN_PESSOA_FISICA_JURIDICA = 1 ")
        query.Append(" 				THEN 2 ")
        query.Append(" 			WHEN IN_PESSOA_FISICA_JURIDICA = 2 ")
        query.Append(" 				THEN 3 ")
        query.Append(" 			ELSE 0 ")
        query.Append(" 			END AS tpDocumento ")
        query.Append(" 		,CASE  ")
        query.Append(" 			WHEN IN_PESSOA_FISICA_JURIDICA = 1 ")
        ' Converting through bigint before varchar drops leading zeros: if nrCPF holds the text
        ' '01234', the result is '1234', the same form that funRetornaLeftIntegrante compares.
        query.Append(" 				THEN cast((convert(bigint ,nrCPF)) as varchar(20))  ")
        query.Append(" 			WHEN IN_PESSOA_FISICA_JURIDICA = 2 ")
        query.Append(" 				THEN cast((convert(bigint ,NR_CNPJ )) as varchar(20))  ")
        query.Append(" 			ELSE NR_DOCUMENTO_ESTRANGEIRO ")
        query.Append(" 			END AS nrDocumento ")
        query.Append(" 		,nmIntegrante AS nmPessoa ")
        query.Append(" 		,CASE  ")
        query.Append(" 			WHEN IN_PESSOA_FISICA_JURIDICA = 1 ")
        query.Append(" 				THEN 'CPF' ")
        query.Append(" 			WHEN IN_PESSOA_FISICA_JURIDICA = 2 ")
        query.Append(" 				THEN 'CNPJ' ")
        query.Append(" 			ELSE 'ESTRANGEIRO' ")
        query.Append(" 			END AS sgTipoDocumento ")
        query.Append(" 	    ,cdIntegrante ")
        query.Append(" 	FROM INTEGRANTE ")
        query.Append(" 	) X ")

    End Sub

    ''' <summary>
    ''' Returns a LEFT JOIN to INTEGRANTE as alias I. It compares the caller's type and number
    ''' columns with the same CASE expressions the INTEGRANTE branch uses for tpDocumento and
    ''' nrDocumento, and concatenates the argument strings into the SQL as given.
    ''' </summary>
    Private Function funRetornaLeftIntegrante(ByVal pTipoDoc As String, ByVal pNrDoc As String) As String

        funRetornaLeftIntegrante = Nothing

        funRetornaLeftIntegrante &= "         LEFT JOIN INTEGRANTE I ON CASE  "
        funRetornaLeftIntegrante &= " 				WHEN IN_PESSOA_FISICA_JURIDICA = 1 "
        funRetornaLeftIntegrante &= " 					THEN 2 "
        funRetornaLeftIntegrante &= " 				WHEN IN_PESSOA_FISICA_JURIDICA = 2 "
        funRetornaLeftIntegrante &= " 					THEN 3 "
        funRetornaLeftIntegrante &= " 				ELSE 0 "
        funRetornaLeftIntegrante &= " 				END = " & pTipoDoc
        funRetornaLeftIntegrante &= " 			AND CASE  "
        funRetornaLeftIntegrante &= " 				WHEN IN_PESSOA_FISICA_JURIDICA = 1 "
        funRetornaLeftIntegrante &= " 					THEN CAST((CONVERT(BIGINT, NRCPF)) AS VARCHAR(20)) "
        funRetornaLeftIntegrante &= " 				WHEN IN_PESSOA_FISICA_JURIDICA = 2 "
        funRetornaLeftIntegrante &= " 					THEN CAST((CONVERT(BIGINT, NR_CNPJ)) AS VARCHAR(20)) "
        funRetornaLeftIntegrante &= " 				ELSE NR_DOCUMENTO_ESTRANGEIRO "
        funRetornaLeftIntegrante &= " 				END = " & pNrDoc

    End Function
End Class
