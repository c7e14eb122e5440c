' Holds the key of one import sequence (calculation type, import date, habilitation sequence,
' sequence number), plus a reference date and a destination file name. It uses that key to find
' the stored imported file and produce its return file. Fabrica_SequenciaImportacao chooses the
' current-table DAL or the history DAL from the two dates, and both VerificaSequencia and
' GeraArquivoRetorno go through it. GeraArquivoRetorno dumps the stored file to a temp file and
' passes it to the return-file implementation chosen by the critique code. The temp file is
' deleted afterwards. The properties must be set before either method is called.
Imports SULibrary
Imports VBLibrary

Friend Class clsSequenciaImportacaoBLL

#Region "Atributos"

  Private glfDataRef As Date
  Private glfDataImport As Date
  ''' <summary>
  ''' The calculation type is kept as text; the TipoCalculo property converts to and from Short on
  ''' each access.
  ''' </summary>
  Private glfTpCalculo As String = ""
  Private glfSqHabilitacao As Short
  Private glfnrSequencia As Short
  Private glfArquivo As String = ""

#End Region

#Region "Propriedades"

  Public Property DataReferencia() As Date
    Get
      Return glfDataRef
    End Get
    Set(ByVal Value As Date)
      glfDataRef = Value
    End Set
  End Property

  Public Property DataImportacao() As Date
    Get
      Return glfDataImport
    End Get
    Set(ByVal Value As Date)
      glfDataImport = Value
    End Set
  End Property

  Public Property Arquivo() As String
    Get
      Return glfArquivo
    End Get
    Set(ByVal Value As String)
      glfArquivo = Value
    End Set
  End Property

  Public Property TipoCalculo() As Short
    Get
      Return CShort(glfTpCalculo)
    End Get
    Set(ByVal Value As Short)
      glfTpCalculo = CStr(Value)
    End Set
  End Property

  Public Property NumeroSequencia() As Short
    Get
      Return glfnrSequencia
    End Get
    Set(ByVal Value As Short)
      glfnrSequencia = Value
    End Set
  End Property

  Public Property SequenciaHabilitacao() As Short
    Get
      Return glfSqHabilitacao
    End Get
    Set(ByVal Value As Short)
      glfSqHabilitacao = Value
    End Set
  End Property

#End Region

#Region "Funções Públicas"


  ''' <summary>
  ''' Returns SQL text built by the DAL, not query results; the caller runs it.
  ''' </summary>
  Public Function Consulta(ByVal partpCalculo As String, ByVal pardtImport As Date, ByVal parsqHabilitacao As Short, ByVal parnrSequencia As Short) As String
    Dim lclsSequenciaImp As New clsSequenciaImportacaoDAL
    Dim lstrSQL As String

    lstrSQL = lclsSequenciaImp.Consulta(CShort(partpCalculo), pardtImport, parsqHabilitacao, parnrSequencia)
    Return lstrSQL
  End Function

  ''' <summary>
  ''' Code 3 selects the CEF rewriter; any other code, including 1 and 2, selects the no-op
  ''' implementation, so the result is never Nothing.
  ''' </summary>
  Private Function Fabrica_RetornoArquivoImportacao(ByVal parcdCritica As Short) As clsRetornoArqImportacaoBLL
    Dim lclsRetArqImportacaoBLL As clsRetornoArqImportacaoBLL

    Select Case parcdCritica
      Case 3
        lclsRetArqImportacaoBLL = New clsRetornoArqImportacaoCEFBLL
      Case Else
        lclsRetArqImportacaoBLL = New clsRetornoArqImportacaoBLLClass
    End Select
    Return lclsRetArqImportacaoBLL

  End Function

  Private Function Fabrica_SequenciaImportacao() As clsSequenciaImportacao
    Dim lclsSequencia As clsSequenciaImportacao

    ' Equal dates read the current SequenciaImportacao table; any difference reads
    ' SEQUENCIA_IMPORTACAO_HISTORICO.
    If Me.DataReferencia = Me.DataImportacao Then
      lclsSequencia = New clsSequenciaImportacaoDAL
    Else
      lclsSequencia = New clsSequenciaImportacaoHistDAL
    End If
    Return lclsSequencia
  End Function

  Public Function VerificaSequencia() As Boolean
    Dim lclsSequencia As clsSequenciaImportacao

    lclsSequencia = Fabrica_SequenciaImportacao()

    ' True when at least one row matches the key in the table chosen by the factory.
    VerificaSequencia = Not lclsSequencia.ObtemArquivo(Me.TipoCalculo, DataImportacao, SequenciaHabilitacao, NumeroSequencia).EOF
  End Function

  Public Function GeraArquivoRetorno() As Boolean
    Dim lrecSequencia As DAORecordset
    Dim lstrArquivoOrigem As String = ""
    Dim lclsSequencia As clsSequenciaImportacao
    Dim lclsRetAqrImport As clsRetornoArqImportacaoBLL = Nothing

    lclsSequencia = Fabrica_SequenciaImportacao()

    lrecSequencia = lclsSequencia.ObtemArquivo(Me.TipoCalculo, DataImportacao, SequenciaHabilitacao, NumeroSequencia)

    lrecSequencia.MoveFirst()

    If Not lrecSequencia.EOF Then
      ' Only critique codes of 1 or more produce a return file; otherwise lclsRetAqrImport stays
      ' Nothing and the function returns False.
      If lrecSequencia("cdCritica").Value >= 1 Then
        lstrArquivoOrigem = modComum.DiretorioTemp() & "TmpRetArqImp.txt"
        supLeArquivoBanco(lstrArquivoOrigem, lrecSequencia("ArqImportado"))

        lclsRetAqrImport = Fabrica_RetornoArquivoImportacao(lrecSequencia("cdCritica").Value)

        If Not lclsRetAqrImport Is Nothing Then
          ' The import date is passed as competence, SequenciaHabilitacao as the calculation
          ' sequence, cdVerba as the verba id, and the Arquivo property as the destination path.
          lclsRetAqrImport.AtualizarSituacao(DataImportacao, Me.TipoCalculo, SequenciaHabilitacao, lrecSequencia("cdVerba").Value, lrecSequencia("poscdMatricula").Value, lrecSequencia("possqContrato").Value, lstrArquivoOrigem, Me.Arquivo)

        End If

        ' The temp copy is removed once the rewriter has finished with it.
        Kill(lstrArquivoOrigem)
      End If
    End If

    ' True whenever a rewriter was created, i.e. cdCritica was at least 1, even if the rewriter
    ' stopped on a file-open error.
    GeraArquivoRetorno = Not lclsRetAqrImport Is Nothing

    lclsRetAqrImport = Nothing

  End Function

#End Region

End Class
