' Loads every legal-act movement together with its legal document and the DE/PARA codes of
' document type and nature, returning each row as a MovimentoAtoLegal. There is no filter: the
' full table is read in one query on the "GP" connection and ordered newest validity date first,
' so any selection by contract or movement type happens in the caller.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Dapper

Namespace Contratacao
Public Class MovimentoAtoLegalDAO
    Inherits AbstractDAO(Of MovimentoAtoLegal)

    ''' <summary>
    ''' Obter os documentos legais que motivaram 
    ''' </summary>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of MovimentoAtoLegal)

        Dim lista As New List(Of MovimentoAtoLegal)
        ' TipoAto is looked up by the movement's own CdTipoDocumentoLegal, so it can be filled
        ' even when no DOCUMENTOLEGAL row matched. CdNaturezaTextoJuridico is reached only through
        ' the DOCUMENTOLEGAL row, so it is null whenever that document is missing.
        Dim sql As String
        ' LEFT JOINs keep a movement even when no document or DE/PARA row matches, leaving those
        ' columns null. Ties on DtInicioValidade go to the higher SqMovimento. Several
        ' DORVOLIXTxtJurDoctoLegal rows for one document type repeat the movement once per row.
        sql = "
                            SELECT
	                             DL.NrDocumentoLegal		        as NrDocumentoLegal
	                            ,DL.DtAnoDocumentoLegal		        as DtAnoDocumentoLegal
	                            ,DL.NrDocumentoEdital		        as NrDocumentoEdital
	                            ,DL.DtAnoDocumentoEdital	        as DtAnoDocumentoEdital    
 	                            ,MAL.DtInicioValidade		        as DtInicioValidade
	                            ,DL.DtPublicacao			        as DtPublicacao
	                            ,DL.DsDocumentoLegal		        as DsDocumentoLegal
	                            ,MAL.CdMatricula			        as CdMatricula
	                            ,MAL.SqContrato				        as SqContrato
                                ,MAL.cdTipoMovimentoAto				as CdTipoMovimentoAto		-- 1-Admissão
	                            ,DL.CdTipoDocumentoLegal			as CdTipoDocumentoLegal		-- Tipo de Documento Legal selecionado na tela de Movimento Ato LegalGP
	                            ,TXTJUR.cdTpTextoJuridico			as TipoAto					-- Tipo de Documento Legal parametrizado no DE/PARA
	                            ,DL.cdNaturezaDocumentoLegal		as CdNaturezaDocumentoLegal -- Natureza do Documento selecionada na tela de Documento Legal
	                            ,NATTXT.cdTipoNaturezaTextoJuridico as CdNaturezaTextoJuridico  -- Natureza do Documento Legal parametrizado no DE/PARA
                            FROM MovimentoAtoLegal MAL
                            LEFT JOIN DOCUMENTOLEGAL DL ON (DL.CdTipoDocumentoLegal = MAL.CdTipoDocumentoLegal AND 
											                DL.DtAnoDocumentoLegal = MAL.DtAnoDocumentoLegal AND 
											                DL.NrDocumentoLegal = MAL.NrDocumentoLegal)
                            LEFT JOIN DORVOLIXTxtJurDoctoLegal TXTJUR ON (TXTJUR.CdTipoDocumentoLegal = MAL.CdTipoDocumentoLegal)
                            LEFT JOIN DORVOLIXNaturezaTextoJuridico NATTXT ON (DL.cdNaturezaDocumentoLegal = NATTXT.cdNaturezaDocumentoLegal)
                            ORDER BY MAL.DtInicioValidade DESC, SqMovimento DESC
                            --ORDER BY DL.DtPublicacao DESC
                        "

        ' Dapper maps each column to the property named by its alias. The connection is disposed
        ' before the list is returned.
        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            lista = DB.Query(Of MovimentoAtoLegal)(sql)
        End Using

        Return lista

    End Function

End Class
End Namespace
