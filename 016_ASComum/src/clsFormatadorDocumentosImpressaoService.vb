' Wraps the document formatting print flow in static steps. Callers start the job with
' InicializaImpressao, run ImprimeQuery for each query, show the formatting form with
' ExibeFormatador, and end with FinalizaImpressao. That last step closes every snapshot from index
' 1 to UBoundGlbMatrizSnapShot, so it relies on the query step having filled those entries.
Imports SULibrary

Public Class clsFormatadorDocumentosImpressaoService

  Public Shared Sub InicializaImpressao(cdTipoDocumento As Short)
    TrataBoolEx(
    supInicializaImpressaoFormatacao(
     cdTipoDocumento,
     CShort(1),
     CShort(0),
     String.Empty,
     CShort(0),
     False))
  End Sub

  Public Shared Sub ImprimeQuery(nrQuery As Short, sql As String)
    ' Queries that supUtilizaQuery rejects are skipped, so no snapshot is created for them.
    If Not supUtilizaQuery(nrQuery) Then Return

    TrataBoolEx(
      supCreateRecordsetMatrizSnapshot(
      sql,
      0,
      glbDatabase,
      glbDataBaseODBC,
      CType(2, TipoRecordset),
      glbPlataforma,
      UBoundGlbMatrizSnapShot) <> 0)
  End Sub

  Public Shared Sub ExibeFormatador()
    frmImpressaoFormatacaoDocumento.txtServico.Text = "FORMATAÇÃO"
    frmImpressaoFormatacaoDocumento.Show(1)
  End Sub

  Public Shared Sub FinalizaImpressao()
    ' Starts at 1, so index 0 of glbMatrizSnapShot is never closed here.
    For iQuery As Integer = 1 To UBoundGlbMatrizSnapShot
      glbMatrizSnapShot(iQuery).Close()
    Next iQuery

    supFinalizaImpressaoFormatacao(True)
  End Sub
End Class
