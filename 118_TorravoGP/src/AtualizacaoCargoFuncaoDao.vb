' Data access for cargo and função update events. It fills an event from its batch row and linked
' legal document, and checks whether a legal document already went out in an event for a unit. It
' also builds cargo DTOs for a set of events and reads the legal document's file metadata and
' stored content. Every query is built with String.Format, and string values pass through TextoSQL
' first. Recordsets are closed in Finally blocks, except in CarregarArquivo, which hands its open
' recordset to the caller.
Imports SUSQlAttributeLibrary
Imports GP
Imports VBLibrary
Imports Newtonsoft.Json
Imports SULibrary.modSUSQL

Public Class AtualizacaoCargoFuncaoDao
    Inherits EventoEspecializadoDao(Of AtualizacaoCargoFuncao)

#Region "Carregar"

    Public Overrides Sub Carregar(ByRef evento As AtualizacaoCargoFuncao)
        ' When Operacao is "E", each join condition compares DOCUMENTOLEGAL with the event's
        ' "Extincao" columns, for example EVT.cdTipoDocumentoLegalExtincao; otherwise it uses the
        ' plain columns.
        Dim sufixoOperacao As String = If(evento.Operacao = "E", "Extincao", String.Empty)
        ' The LEFT JOIN keeps the event row even without a matching legal document, in which case
        ' DtPublicacao comes back null. NrDocumentos counts the DORVOLIX_EVENTOCARGO rows tied to
        ' the event.
        Dim strSQL As String = String.Format("
SELECT
    EVT.EventoUid,
    EVT.cdTipoDocumentoLegal,
    EVT.DtAnoDocumentoLegal,
    EVT.nrDocumentoLegal,
    DL.DtPublicacao,
    (SELECT COUNT(*) FROM DORVOLIX_EVENTOCARGO EVC WHERE EVC.EventoUId = EVT.EventoUId) AS NrDocumentos
FROM DORVOLIX_EVENTOCARGOLOTE EVT
    LEFT JOIN DOCUMENTOLEGAL DL ON DL.CdTipoDocumentoLegal = EVT.cdTipoDocumentoLegal{0}
                               AND DL.DtAnoDocumentoLegal = EVT.DtAnoDocumentoLegal{1}
                               AND DL.NrDocumentoLegal = EVT.nrDocumentoLegal{2}
WHERE EVT.EventoUId = '{3}'", sufixoOperacao, sufixoOperacao, sufixoOperacao, evento.UId)
        Dim rs As DAORecordset
        Try
            funConsultaSQLEx(strSQL, 512, glbDatabaseEmpresaODBC, rs)
            ' With no row for this UId, the event is left as it came in.
            If Not rs.EOF Then
                evento.CdTipoDocumentoLegal = rs("cdTipoDocumentoLegal").Value
                evento.DtAnoDocumentoLegal = rs("DtAnoDocumentoLegal").Value
                evento.NrDocumentoLegal = rs("nrDocumentoLegal").Value
                evento.DataPublicacaoDocumento = If(IsNull(rs("DtPublicacao").Value), Nothing, rs("DtPublicacao").Value)
                ' For number "12", year 2020 and 3 linked rows, this gives "Texto Jurídico:
                ' 12/2020 | Total de Documentos : 3".
                evento.Descricao = String.Format("Texto Jurídico: {0}/{1} | Total de Documentos : {2}", evento.NrDocumentoLegal, evento.DtAnoDocumentoLegal, CType(rs("NrDocumentos").Value, String))
                ' Guid.Parse throws if the stored EventoUid text is not a valid GUID.
                evento.EventoUid = System.Guid.Parse(rs("EventoUid").Value)
            End If
        Finally
            rs.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when some event of the unit with SituacaoUId 6 is linked to a cargo whose legal
    ''' document matches. For a deactivated cargo, the match uses the extinction type, number and
    ''' year.
    ''' </summary>
    Public Shared Function DocumentoLegalJaEnviado(operacaoEvento As String, numeroTextoJuridico As String, tipoTextoJuridico As Integer, anoTextoJuridico As Integer, unidadeGestora As String) As Boolean
        Dim operacaoSQL As String = TextoSQL(operacaoEvento)
        ' Collapsing CR/LF into spaces keeps the value on the single SQL line where it is placed,
        ' which begins with "--".
        If operacaoSQL IsNot Nothing Then operacaoSQL = operacaoSQL.Replace(vbCr, " ").Replace(vbLf, " ")
        Dim SQL As String = String.Format("
SELECT TOP 1 1
FROM DORVOLIX_EVENTOS A
	INNER JOIN DORVOLIX_EVENTOCARGO B ON A.UId = B.EventoUId
	INNER JOIN CARGO C ON C.CdCargo = B.cdCargo
WHERE A.UnidadeGestora = '{0}'
  AND A.SituacaoUId = 6
 -- AND A.Operacao = '{1}'
  AND CASE WHEN C.dtDesativacao IS NULL
		  THEN C.NrDocumentoLegal
		  ELSE C.NrDocumentoLegalExtincao
	  END = '{2}'
  AND CASE WHEN C.dtDesativacao IS NULL
		  THEN C.cdTipoDocumentoLegal 
		  ELSE C.cdTipoDocumentoLegalExtincao
	  END = {3}
  AND CASE WHEN C.dtDesativacao IS NULL
		  THEN C.DtAnoDocumentoLegal 
		  ELSE C.DtAnoDocumentoLegalExtincao
	  END = {4}
", TextoSQL(unidadeGestora), operacaoSQL, TextoSQL(numeroTextoJuridico), tipoTextoJuridico, anoTextoJuridico)
        Dim rs As DAORecordset
        Dim result As Boolean
        Try
            funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, rs)
            ' Any returned row means a match; an empty result gives False.
            result = rs.EOF = False
        Finally
            rs.FecharRecordSet()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Each of type, year and number is tested against its own comma list built from all the
    ''' events. The EXISTS clause keeps only cargos linked to one of the given events. Carga horária
    ''' is scaled by 100, so 40 becomes 4000.
    ''' </summary>
    Public Shared Function CarregarAtualizacaoCargoDto(eventos As List(Of AtualizacaoCargoFuncao)) As List(Of AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto)
        Dim SQL As String = "
SELECT 
    C.cdCargo AS CodigoCargo,
    C.dtLeiCArgo AS DataInicioVigenciaCargo,
    C.dtDesativacao AS DataFimVigenciaCargo,
    C.nmCargo AS NomeCargo,
    CASE WHEN C.dtDesativacao IS NULL
        THEN C.NrDocumentoLegal
        ELSE C.NrDocumentoLegalExtincao
    END AS NumeroTextoJuridico,
    CASE WHEN C.dtDesativacao IS NULL
        THEN TTJA.cdTpTextoJuridico
        ELSE TTJE.cdTpTextoJuridico
    END AS TipoTextoJuridico,
    CASE WHEN C.dtDesativacao IS NULL
        THEN C.cdTipoDocumentoLegal
        ELSE C.cdTipoDocumentoLegalExtincao
    END AS cdTipoDocumentoLegal,
    CASE WHEN C.dtDesativacao IS NULL
        THEN C.DtAnoDocumentoLegal 
        ELSE C.DtAnoDocumentoLegalExtincao
    END AS AnoTextoJuridico,
    (C.nrCargaHoraria*100) AS QuantidadeCargaHoraria_I,
    TCE.tpCargo AS CodigoTipoCargoAcumulacao,
    TC.cdTpCargoTC AS TipoCargo,
    TCE.tpQuadro AS TipoQuadro,
    1 as TipoAtualizacao,
    2 as TipoCargaHoraria
FROM CARGO C
    LEFT JOIN DORVOLIXCargos TCE ON TCE.cdCargo = C.cdCargo
    LEFT JOIN DORVOLIXTipoCargoTC TC ON TC.cdTpCargo = C.tpCargo
    LEFT JOIN DORVOLIXTxtJurDoctoLegal TTJA ON TTJA.cdTipoDocumentoLegal = C.cdTipoDocumentoLegal
    LEFT JOIN DORVOLIXTxtJurDoctoLegal TTJE ON TTJE.cdTipoDocumentoLegal = C.cdTipoDocumentoLegalExtincao
WHERE C.cdTipoDocumentoLegal IN ({0})    
AND C.DtAnoDocumentoLegal IN ({1})    
AND C.NrDocumentoLegal IN ({2})    
AND EXISTS(SELECT DISTINCT 1 FROM DORVOLIX_EVENTOCARGO EVC  WHERE EVC.cdCargo = C.CdCargo AND EVC.EventoUId  IN ({3}))
ORDER BY C.cdCargo"

        ' With two events of types 1 and 3, the first list is "1,3". Numbers are quoted with
        ' apostrophes doubled, so O'B becomes 'O''B'. Event GUIDs are quoted as text.
        Dim params() As Object = {
            String.Join(",", eventos.Select(Function(e) e.CdTipoDocumentoLegal)),
            String.Join(",", eventos.Select(Function(e) e.DtAnoDocumentoLegal)),
            String.Join(",", eventos.Select(Function(e) String.Format("'{0}'", TextoSQL(e.NrDocumentoLegal)))),
            String.Join(",", eventos.Select(Function(e) String.Format("'{0}'", e.EventoUid)))
        }
        Dim result As List(Of AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto) = supEnumeraSQL(Of AtualizacaoCargoFuncaoJSonAtualizacaoCargoDto)(String.Format(SQL, params), 512, glbDatabaseEmpresaODBC).ToList()
        Return result
    End Function

    ''' <summary>
    ''' Matches the legal document by the root's type, year and bare number. The LEFT JOINs keep the
    ''' document row even when no file or DORVOLIX entry exists, leaving those columns null.
    ''' </summary>
    Public Shared Function CarregarDocumentosDto(root As AtualizacaoCargoFuncaoJSonRootDto) As List(Of AtualizacaoCargoFuncaoJSonDocumentoDto)
        Dim SQL As String = "
SELECT 
    TCE.NaturezaArquivoTexto AS CodigoNaturezaArquivo,
    A.DS_EXTENSAO AS ExtensaoArquivo,
	A.NM_ARQUIVO AS NomeArquivo,
    A.ID AS IdArquivo
FROM DOCUMENTOLEGAL DL 
    LEFT JOIN ARQUIVO A ON A.ID = DL.ID_ARQUIVO
    LEFT JOIN DORVOLIX_DocumentoLegal TCE ON TCE.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal
                                     AND TCE.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal
                                     AND TCE.NrDocumentoLegal = DL.NrDocumentoLegal
WHERE DL.CdTipoDocumentoLegal = {0}
  AND DL.DtAnoDocumentoLegal = {1}
  AND DL.NrDocumentoLegal = '{2}'"
        Dim result As List(Of AtualizacaoCargoFuncaoJSonDocumentoDto) = supEnumeraSQL(Of AtualizacaoCargoFuncaoJSonDocumentoDto)(String.Format(SQL, root.cdTipoDocumentoLegal, root.AnoTextoJuridico, TextoSQL(root.ApenasNumeroTextoJuridico)), 512, glbDatabaseEmpresaODBC).ToList()
        Return result
    End Function

    ''' <summary>
    ''' The recordset is returned open and possibly at EOF. Checking it and calling FecharRecordSet
    ''' falls to the caller.
    ''' </summary>
    Public Shared Function CarregarArquivo(idArquivo As Integer) As DAORecordset
        Dim SQL As String = String.Format("
SELECT 
    SB_ARQUIVO AS Arquivo
FROM ARQUIVO
WHERE ID = {0}
", idArquivo)
        Dim rs As DAORecordset
        funConsultaSQLEx(SQL, 512, glbDatabaseEmpresaODBC, rs)
        Return rs
    End Function

#End Region

    ''' <summary>
    ''' Doubles each apostrophe so the value can sit inside a quoted SQL literal. Nothing passes
    ''' through unchanged, and String.Format renders it as empty text.
    ''' </summary>
    Private Shared Function TextoSQL(valor As String) As String
        If valor Is Nothing Then Return Nothing
        Return valor.Replace("'", "''")
    End Function

End Class
