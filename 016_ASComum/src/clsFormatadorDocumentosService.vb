''' <summary>
''' Saves document formatting data by passing each request to a system-specific implementation.
''' Every private property reads glbSistema.Sistema and returns a new CM, LC or PP object, or
''' Nothing for any other system. Each Grava method delegates to one of these objects. The combined
''' methods run several saves in a fixed order. InsereDocumentoPadrao then makes sure a default
''' formatting record exists for a document type.
''' </summary>
Public Class clsFormatadorDocumentosService
#Region " Propriedades "
  ''' <summary>
  ''' A fresh instance is created on every read, so two reads in one method give two separate
  ''' objects.
  ''' </summary>
  Private Shared ReadOnly Property CamposQuery As clsFormataCampoQuery_AS
    Get
      Select Case glbSistema.Sistema
        Case enuSistemas.CM
          Return New clsFormataCampoQuery_CM
        Case enuSistemas.LC
          Return New clsFormataCampoQuery_LC
        Case enuSistemas.PP
          Return New clsFormataCampoQuery_PP
        Case Else
          Return Nothing
      End Select
    End Get
  End Property

  Private Shared ReadOnly Property Documento As clsFormataDocumento_AS
    Get
      Select Case glbSistema.Sistema
        Case enuSistemas.CM
          Return New clsFormataDocumento_CM
        Case enuSistemas.LC
          Return New clsFormataDocumento_LC
        Case enuSistemas.PP
          Return New clsFormataDocumento_PP
        Case Else
          Return Nothing
      End Select
    End Get
  End Property

  Private Shared ReadOnly Property DocumentoQuery As clsFormataDocumentoQuery_AS
    Get
      Select Case glbSistema.Sistema
        Case enuSistemas.CM
          Return New clsFormataDocumentoQuery_CM
        Case enuSistemas.LC
          Return New clsFormataDocumentoQuery_LC
        Case enuSistemas.PP
          Return New clsFormataDocumentoQuery_PP
        Case Else
          Return Nothing
      End Select
    End Get
  End Property

  Private Shared ReadOnly Property Query As clsFormataQuery_AS
    Get
      Select Case glbSistema.Sistema
        Case enuSistemas.CM
          Return New clsFormataQuery_CM
        Case enuSistemas.LC
          Return New clsFormataQuery_LC
        Case enuSistemas.PP
          Return New clsFormataQuery_PP
        Case Else
          Return Nothing
      End Select
    End Get
  End Property

  Private Shared ReadOnly Property TipoDocumento As clsTipoDocumento_AS
    Get
      Select Case glbSistema.Sistema
        Case enuSistemas.CM
          Return New clsTipoDocumento_CM
        Case enuSistemas.LC
          Return New clsTipoDocumento_LC
        Case enuSistemas.PP
          Return New clsTipoDocumento_PP
        Case Else
          Return Nothing
      End Select
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Saves only the query fields; use GravaInfoQuery to also save the query itself.
  ''' </summary>
  Public Shared Sub GravaCampos(nrQuery As Short)
    CamposQuery _
      .GravaCamposQuery(nrQuery)
  End Sub

  Public Shared Sub GravaDocumento(cdTipoDocumento As Short)
    Documento _
      .Grava(cdTipoDocumento)
  End Sub

  Public Shared Sub GravaDocumentoQuery(cdTipoDocumento As Short)
    DocumentoQuery _
      .Grava(cdTipoDocumento)
  End Sub

  ''' <summary>
  ''' Saves in order: the type record under the full string code, the document and document-query
  ''' records under the short code, and finally the default formatting row under the short code.
  ''' </summary>
  Public Shared Sub GravaInfoDocumento(cdTipoDocumento As String, cdTipoDocumentoReduzido As Short)
    TipoDocumento _
      .Grava(cdTipoDocumento)
    Documento _
      .Grava(cdTipoDocumentoReduzido)
    DocumentoQuery _
      .Grava(cdTipoDocumentoReduzido)
    InsereDocumentoPadrao(cdTipoDocumentoReduzido)
  End Sub

  ''' <summary>
  ''' Saves the query first and its fields second, so the fields are written after their query.
  ''' </summary>
  Public Shared Sub GravaInfoQuery(nrQuery As Short)
    Query _
      .GravaQuery(nrQuery)
    CamposQuery _
      .GravaCamposQuery(nrQuery)
  End Sub

  Public Shared Sub GravaQuery(nrQuery As Short)
    Query _
      .GravaQuery(nrQuery)
  End Sub

  Public Shared Sub GravaTipoDocumento(cdTipoDocumento As String)
    TipoDocumento _
      .Grava(cdTipoDocumento)
  End Sub

  ''' <summary>
  ''' Checks for document 1, sequence 0, formatting type 1 for this type code and inserts that row
  ''' only when it is missing, so a second call finds the row and does nothing.
  ''' </summary>
  Public Shared Sub InsereDocumentoPadrao(cdTipoDocumento As Short)
    ' Existe documento padrão?

    Dim sSQL = String.Format(
    "SELECT cdTipoDocumento " &
    "FROM FD_FORMATAARQUIVO " &
    "WHERE cdTipoDocumento = {0} AND nrDocumento = 1 AND nrSequencia = 0 AND inTipoFormatacao = 1",
     cdTipoDocumento)

    If clsSQL.ConsultaTemRegistros(sSQL, Nothing) Then Return

    Using qry = clsQuery.NewRaw()
      qry.Append("INSERT INTO FD_FORMATAARQUIVO")
      qry.Append("     ( cdTipoDocumento")
      qry.Append("     , nrDocumento")
      qry.Append("     , nrSequencia")
      qry.Append("     , inTipoFormatacao")
      qry.Append("     , sbDocumento")
      qry.Append("     ) VALUES")
      qry.Append(String.Format("    ( {0}", cdTipoDocumento))
      qry.Append("     , 1")
      qry.Append("     , 0")
      qry.Append("     , 1")
      ' The body is stored as a single space from Space(1), not as an empty value.
      qry.Append(String.Format("    , '{0}'", Space(1)))
      qry.Append("     )")
      qry.Execute()
    End Using
  End Sub
End Class
