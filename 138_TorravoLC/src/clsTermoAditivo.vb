' Loads one contract amendment row into a private clsContainer and exposes its columns as
' read-only properties. A caller first runs Inicializa, the full query keyed by year, instrument
' number, management unit and amendment number, or InicializaSimplificado, which selects a few
' columns by PKID. After that, every property reads the container's current row by column name.
' TemDados tells whether that load returned rows. ValidaTipoAditivoSelecionado also reads the
' loaded row, so it must be called after a load.
Imports SULibrary
Imports [AS].Comum


Public Class clsTermoAditivo

  ''' <summary>
  ''' Holds the result of the last Inicializa or InicializaSimplificado call; every property and the
  ''' validation read the row it currently holds.
  ''' </summary>
  Private glfDados As New clsContainer

  Public ReadOnly Property TemDados As Boolean
    Get
      ' Both loaders return the LoadFromSQL result without checking the row count, so callers
      ' check this after loading to know whether an amendment was found.
      TemDados = (glfDados.Count > 0)
    End Get
  End Property

  Public ReadOnly Property ID As Integer
    Get
      ID = glfDados.FieldByName("PKID").AsInteger
    End Get
  End Property

  ''' <summary>
  ''' Read as an integer and narrowed to Short by the property type; a stored value outside the
  ''' Short range raises an overflow on conversion.
  ''' </summary>
  Public ReadOnly Property dtAnoInstrumentoContratual As Short
    Get
      dtAnoInstrumentoContratual = glfDados.FieldByName("dtAnoInstrumentoContratual").AsInteger
    End Get
  End Property

  Public ReadOnly Property nrInstrumentoContratual As Integer
    Get
      nrInstrumentoContratual = glfDados.FieldByName("nrInstrumentoContratual").AsInteger
    End Get
  End Property

  Public ReadOnly Property nrTermoAditivo As Integer
    Get
      nrTermoAditivo = glfDados.FieldByName("nrTermoAditivo").AsInteger
    End Get
  End Property

  Public ReadOnly Property dtTermoAditivo As Date
    Get
      dtTermoAditivo = glfDados.FieldByName("dtTermoAditivo").AsDate
    End Get
  End Property

  Public ReadOnly Property dtAssinatura As Date
    Get
      ' The query selects this column as DT_ASSINATURA, so the lookup name must match that
      ' spelling and not the camel-case style of its neighbours.
      dtAssinatura = glfDados.FieldByName("DT_ASSINATURA").AsDate
    End Get
  End Property

  Public ReadOnly Property dtExpiracao As Date
    Get
      dtExpiracao = glfDados.FieldByName("dtExpiracao").AsDate
    End Get
  End Property

  Public ReadOnly Property dsTermoAditivo As String
    Get
      dsTermoAditivo = glfDados.FieldByName("dsTermoAditivo").AsString
    End Get
  End Property

  Public ReadOnly Property vlTermo As Decimal
    Get
      ' AsCurrency is returned as Decimal, so the monetary value keeps its fractional part.
      vlTermo = glfDados.FieldByName("vlTermo").AsCurrency
    End Get
  End Property

  Public ReadOnly Property cdTermoAditivoTCE As Integer
    Get
      cdTermoAditivoTCE = glfDados.FieldByName("cdTermoAditivoTCE").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdUnidadeGestora As Integer
    Get
      cdUnidadeGestora = glfDados.FieldByName("cdUnidadeGestora").AsInteger
    End Get
  End Property

  Public ReadOnly Property tpDocControladorEncargo As Short
    Get
      tpDocControladorEncargo = glfDados.FieldByName("tpDocControladorEncargo").AsInteger
    End Get
  End Property

  Public ReadOnly Property nrDocControladorEncargo As String
    Get
      nrDocControladorEncargo = glfDados.FieldByName("nrDocControladorEncargo").AsString
    End Get
  End Property

  Public ReadOnly Property nmControladorEncargo As String
    Get
      nmControladorEncargo = glfDados.FieldByName("nmControladorEncargo").AsString
    End Get
  End Property

  Public ReadOnly Property tpDocFiscal As Short
    Get
      tpDocFiscal = glfDados.FieldByName("tpDocFiscal").AsInteger
    End Get
  End Property

  Public ReadOnly Property nrDocFiscal As String
    Get
      nrDocFiscal = glfDados.FieldByName("nrDocFiscal").AsInteger
    End Get
  End Property

  Public ReadOnly Property nmFiscal As String
    Get
      nmFiscal = glfDados.FieldByName("nmFiscal").AsString
    End Get
  End Property

  Public ReadOnly Property nrCNPJCPF As String
    Get
      nrCNPJCPF = glfDados.FieldByName("nrCNPJCPF").AsString
    End Get
  End Property

  Public ReadOnly Property cdOrdenador As Integer
    Get
      cdOrdenador = glfDados.FieldByName("cdOrdenador").AsInteger
    End Get
  End Property

  Public ReadOnly Property nmOrdenador As String
    Get
      nmOrdenador = glfDados.FieldByName("nmOrdenador").AsString
    End Get
  End Property

  Public ReadOnly Property nmRepresentante As String
    Get
      nmRepresentante = glfDados.FieldByName("nmRepresentante").AsString
    End Get
  End Property

  Public ReadOnly Property cdUsuario As Integer
    Get
      cdUsuario = glfDados.FieldByName("cdUsuario").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdFornecedor As Integer
    Get
      cdFornecedor = glfDados.FieldByName("cdFornecedor").AsInteger
    End Get
  End Property

  Public ReadOnly Property idTipoAlteracaoValorTCEMG As Short
    Get
      idTipoAlteracaoValorTCEMG = glfDados.FieldByName("idTipoAlteracaoValorTCEMG").AsInteger
    End Get
  End Property

  Public ReadOnly Property DS_COMPLEMENTAR As String
    Get
      DS_COMPLEMENTAR = glfDados.FieldByName("DS_COMPLEMENTAR").AsString
    End Get
  End Property

  Public ReadOnly Property TP_REGIME_EXECUCAO As Short
    Get
      TP_REGIME_EXECUCAO = glfDados.FieldByName("TP_REGIME_EXECUCAO").AsInteger
    End Get
  End Property

  Public ReadOnly Property TP_FORNECIMENTO As Short
    Get
      TP_FORNECIMENTO = glfDados.FieldByName("TP_FORNECIMENTO").AsInteger
    End Get
  End Property

  Public ReadOnly Property TP_ALTERACAO_CONTRATUAL As String
    Get
      TP_ALTERACAO_CONTRATUAL = glfDados.FieldByName("TP_ALTERACAO_CONTRATUAL").AsString
    End Get
  End Property

  Public ReadOnly Property FL_RESPONSAVEL_ASSINOU As Short
    Get
      FL_RESPONSAVEL_ASSINOU = glfDados.FieldByName("FL_RESPONSAVEL_ASSINOU").AsInteger
    End Get
  End Property

  Public ReadOnly Property FL_REPRESENTANTE_ASSINOU As Short
    Get
      FL_REPRESENTANTE_ASSINOU = glfDados.FieldByName("FL_REPRESENTANTE_ASSINOU").AsInteger
    End Get
  End Property

  Public ReadOnly Property ID_GESTOR_FISCAL As Integer
    Get
      ID_GESTOR_FISCAL = glfDados.FieldByName("ID_GESTOR_FISCAL").AsInteger
    End Get
  End Property

  Public ReadOnly Property TERMO_ADITIVO_FENRETEC As String
    Get
      ' Builds the key as instrument number, year and amendment number joined by slashes, e.g.
      ' instrument 12 and amendment 3 give "12/<year>/3"; every operand is a string, so +
      ' concatenates here.
      TERMO_ADITIVO_FENRETEC = CStr(glfDados.Fields("nrInstrumentoContratual").AsInteger) + "/" + CStr(glfDados.Fields("dtAnoInstrumentoContratual").AsInteger) + "/" + CStr(glfDados.Fields("nrTermoAditivo").AsInteger)
    End Get
  End Property

  ''' <summary>
  ''' Responsável pela assinatura do Termo Aditivo
  ''' </summary>
  Public ReadOnly Property ID_RESPONSAVEL As Integer
    Get
      ' Loaded only by Inicializa; for one UF value it also drives the join that fills
      ' cdResponsavel and nmResponsavel.
      ID_RESPONSAVEL = glfDados.FieldByName("ID_RESPONSAVEL").AsInteger
    End Get
  End Property

  Public ReadOnly Property cdResponsavel As Integer
    Get
      ' Comes from the Integrante join only when the UF of glbPrefeitura equals enum value 25;
      ' otherwise the query selects the constant 0.
      cdResponsavel = glfDados.FieldByName("cdResponsavel").AsInteger
    End Get
  End Property

  Public ReadOnly Property nmResponsavel As String
    Get
      ' Same condition as cdResponsavel; for any other UF the query selects a constant empty text.
      nmResponsavel = glfDados.FieldByName("nmResponsavel").AsString
    End Get
  End Property

  Public ReadOnly Property DescricaoStatusIntegracaoCP() As String
    Get
      ' Reached through two left joins, so the column is NULL when the amendment has no
      ' TERMO_ADITIVO_COMPLEMENTO row or no matching status.
      Return glfDados.FieldByName("DescricaoStatusIntegracaoCP").AsString
    End Get
  End Property

  Public ReadOnly Property DescricaoMotivoNaoIntegracaoCP() As String
    Get
      Return glfDados.FieldByName("DescricaoMotivoNaoIntegracaoCP").AsString
    End Get
  End Property

  ''' <summary>
  ''' Runs the full query for the amendment identified by the four keys and returns whether
  ''' LoadFromSQL succeeded. The numeric parameters are concatenated straight into the WHERE clause.
  ''' </summary>
  Public Function Inicializa(ByVal pardtAnoInstrumentoContratual As Short _
                            , ByVal parnrInstrumentoContratual As Integer _
                            , ByVal parcdUnidadeGestora As Integer _
                            , ByVal parnrTermoAditivo As Integer _
                            ) As Boolean

    Dim strSQL As String = Nothing
    Dim blnOK As Boolean
    Inicializa = False

    blnOK = False

    ' strSQL starts as Nothing, which string concatenation treats as empty, so this first fragment
    ' begins the statement.
    strSQL += "SELECT T.dtAnoInstrumentoContratual,"
    strSQL += "       T.nrInstrumentoContratual,"
    strSQL += "       nrTermoAditivo,"
    strSQL += "       dtTermoAditivo,"
    strSQL += "       DT_ASSINATURA,"
    strSQL += "       dtExpiracao,"
    strSQL += "       dsTermoAditivo,"
    strSQL += "       vlTermo,"
    strSQL += "       cdTermoAditivoTCE,"
    strSQL += "       T.cdUnidadeGestora,"
    strSQL += "       tpDocControladorEncargo,"
    strSQL += "       nrDocControladorEncargo,"
    strSQL += "       nmControladorEncargo,"
    strSQL += "       tpDocFiscal,"
    strSQL += "       nrDocFiscal,"
    strSQL += "       nmFiscal,"
    strSQL += "       R.nrCNPJCPF,"
    strSQL += "       O.cdOrdenador,"
    strSQL += "       cdUsuario,"
    strSQL += "       idTipoAlteracaoValorTCEMG,"
    strSQL += "       DS_COMPLEMENTAR,"
    strSQL += "       TP_REGIME_EXECUCAO,"
    strSQL += "       TP_FORNECIMENTO,"
    strSQL += "       TP_ALTERACAO_CONTRATUAL,"
    strSQL += "       FL_RESPONSAVEL_ASSINOU,"
    strSQL += "       FL_REPRESENTANTE_ASSINOU,"
    strSQL += "       O.nmOrdenador,"
    strSQL += "       R.nmRepresentante,"
    strSQL += "       I.cdFornecedor, "
    strSQL += "       T.ID_GESTOR_FISCAL, "
    strSQL += "       T.PKID "

    strSQL += "     , T.ID_RESPONSAVEL"

    ' This branch and the one that adds the Integrante join test the same condition; the alias IT
    ' used here exists only when that join is added, so both tests must change together.
    If glbPrefeitura.UF = CType(25, enuUF) Then
      strSQL += "     , IT.cdIntegrante AS cdResponsavel"
      strSQL += "     , IT.nmIntegrante AS nmResponsavel"
    Else
      ' The constant columns keep the result shape the same in both branches, so cdResponsavel and
      ' nmResponsavel always find a field.
      strSQL += "     , 0 AS cdResponsavel"
      strSQL += "     , '' AS nmResponsavel"
    End If
    strSQL += " ,SICP.DESCRICAO AS DescricaoStatusIntegracaoCP"
    strSQL += " ,MI.DESCRICAO AS DescricaoMotivoNaoIntegracaoCP"
    strSQL += " FROM TermoAditivo T"
    ' Left joins keep the amendment even without a complement, status or motive row; the two
    ' description columns then come back NULL.
    strSQL += " LEFT JOIN TERMO_ADITIVO_COMPLEMENTO TAC ON TAC.ID_TERMOADITIVO = T.PKID "
    strSQL += " LEFT JOIN STATUS_INTEGRACAO_CP SICP ON SICP.ID = TAC.ID_STATUS_INTEGRACAO_CP "
    strSQL += " LEFT JOIN MOTIVO_INTEGRACAO MI ON MI.ID = TAC.ID_MOTIVOINTEGRACAO "
    ' Inner join: no row is loaded unless an INSTRUMENTOCONTRATUAL row matches all three keys and
    ' has tpInstrumentoContratual 1.
    strSQL += " INNER JOIN INSTRUMENTOCONTRATUAL I ON I.dtAnoInstrumentoContratual = T.dtAnoInstrumentoContratual"
    strSQL += "                                   AND I.nrInstrumentoContratual = T.nrInstrumentoContratual"
    strSQL += "                                   AND I.cdUnidadeGestora = T.cdUnidadeGestora"
    strSQL += String.Format("                                  AND I.tpInstrumentoContratual = {0}", CShort(1))
    strSQL += " LEFT JOIN OrdenadorDespesa O ON O.cdOrdenador = T.cdOrdenador"
    ' The representative is joined only when the amendment's nrCNPJCPF is positive and not null;
    ' otherwise nrCNPJCPF and nmRepresentante come back NULL, because nrCNPJCPF is selected from
    ' REPRESENTANTE.
    strSQL += " LEFT JOIN REPRESENTANTE R ON R.nrCNPJCPF = T.nrCNPJCPF"
    strSQL += "                          AND T.nrCNPJCPF > 0"
    strSQL += "                          AND T.nrCNPJCPF IS NOT NULL"

    If glbPrefeitura.UF = CType(25, enuUF) Then
      strSQL += "  LEFT JOIN Integrante IT ON IT.PKID = T.ID_RESPONSAVEL"
    End If

    strSQL += " WHERE T.dtAnoInstrumentoContratual = " & pardtAnoInstrumentoContratual
    strSQL += "   AND T.nrInstrumentoContratual = " & parnrInstrumentoContratual
    strSQL += "   AND T.cdUnidadeGestora = " & parcdUnidadeGestora
    strSQL += "   AND T.nrTermoAditivo = " & parnrTermoAditivo

    ' blnOK reflects only whether the load ran; an empty result still returns True here.
    If glfDados.LoadFromSQL(strSQL) Then
      blnOK = True
    End If

TrataFim:
    Inicializa = blnOK

  End Function


  ''' <summary>
  ''' Loads only the keys, the dates, the description and the management unit for the given PKID.
  ''' PKID itself is not selected, so ID and the other columns outside these seven are not available
  ''' after this load.
  ''' </summary>
  Public Function InicializaSimplificado(ByVal parPKID As Integer) As Boolean

    Dim strSQL As String = Nothing
    Dim blnOK As Boolean
    InicializaSimplificado = False

    blnOK = False

    strSQL += "SELECT T.dtAnoInstrumentoContratual"
    strSQL += "     , T.nrInstrumentoContratual"
    strSQL += "     , T.nrTermoAditivo"
    strSQL += "     , T.dtTermoAditivo"
    strSQL += "     , T.dtExpiracao"
    strSQL += "     , T.dsTermoAditivo"
    strSQL += "     , T.cdUnidadeGestora"
    strSQL += "  FROM TermoAditivo T"
    strSQL += " WHERE T.PKID = " & parPKID

    If glfDados.LoadFromSQL(strSQL) Then
      blnOK = True
    End If

TrataFim:
    InicializaSimplificado = blnOK

  End Function

  ''' <summary>
  ''' Returns False and shows a warning only when parUF equals enum value 21, a row is loaded, later
  ''' amendments exist, the loaded amendment has a zero TCE code and a zero value, and the selected
  ''' type starts with one of seven three-letter codes. Every other path returns True.
  ''' </summary>
  Public Function ValidaTipoAditivoSelecionado(parUF As enuUF,
                                               parTipoAditivoSelecionado As String,
                                               parPossuiTermosAditivosPosteriores As Boolean) As Boolean

    If parUF = CType(21, enuUF) Then

      If glfDados.EOF = False Then

        If parPossuiTermosAditivosPosteriores Then
          ' And does not short-circuit, so both field lookups run; the type check is reached only
          ' when both the TCE code and the value are zero.
          If (glfDados.FieldByName("cdTermoAditivoTCE").AsInteger = 0) And (glfDados.FieldByName("vlTermo").AsCurrency = 0) Then

            ' Only the first three characters are compared, so a text such as "REF - something"
            ' matches REF, while a text shorter than three characters never matches.
            If (Left(parTipoAditivoSelecionado, 3) = "ACA") Or
               (Left(parTipoAditivoSelecionado, 3) = "REF") Or
               (Left(parTipoAditivoSelecionado, 3) = "RJP") Or
               (Left(parTipoAditivoSelecionado, 3) = "RVS") Or
               (Left(parTipoAditivoSelecionado, 3) = "AVI") Or
               (Left(parTipoAditivoSelecionado, 3) = "RVP") Or
               (Left(parTipoAditivoSelecionado, 3) = "REP") Then
              Call SULibrary.modSULIB.supSMsgBox("Tipo de Operação não permitido. Existem Termos Aditivos com data posterior." & vbCrLf & vbCrLf & "Havendo a necessidade de informar o Tipo de Operação " & parTipoAditivoSelecionado & ", todos os Termos Aditivos registrados com data posterior deverão ser excluídos.", vbExclamation)
              ValidaTipoAditivoSelecionado = False
              Exit Function
            End If
          End If
        End If
      End If
    End If

    ValidaTipoAditivoSelecionado = True

  End Function

End Class
