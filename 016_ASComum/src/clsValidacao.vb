' Checks whether registered tables still hold matching rows in a system's database. Callers set
' Sistema and register tables with AdicionaTabela, which appends rows to the cTabelas container
' that the constructor builds. ValidaIntegridade runs ValidacaoRecursivaPorSistema and shows any
' resulting message. PossuiRegistro queries one table and, when rows are to be shown, keeps them
' in cDados for the grid.
Imports SULibrary.modSULIB
Imports SULibrary

Partial Public Class clsValidacao

  Private cTabelas As New clsContainer
  Private cSistema As clsSistema
  ''' <summary>
  ''' Holds the result set of the last PossuiRegistro call; it is kept only when rows are to be
  ''' shown and is otherwise reset to Nothing.
  ''' </summary>
  Private cDados As clsContainer

  ''' <summary>
  ''' Reading before assignment shows a warning and returns Nothing. Inside Get, assigning to
  ''' Sistema sets the return value.
  ''' </summary>
  Property Sistema As clsSistema
    Get
      If cSistema Is Nothing Then
        supSMsgBox("Atenção. Não foram informadas as dependências [clsSistema] para utilização deste recurso [clsValidacao].", vbExclamation)
      Else
        Sistema = cSistema
      End If
    End Get
    Set(value As clsSistema)
      cSistema = value
    End Set
  End Property

  ''' <summary>
  ''' Defines the six columns first, and DeleteAll leaves the container empty for AdicionaTabela.
  ''' </summary>
  Private Sub Class_Initialize_VB6()
    cTabelas.AddField("SISTEMA", enuContainerDataType.integerType)
    cTabelas.AddField("TABELA", enuContainerDataType.stringType)
    cTabelas.AddField("WHERE", enuContainerDataType.stringType)
    cTabelas.AddField("TEXTOMENSAGEM", enuContainerDataType.stringType)
    cTabelas.AddField("SELECT", enuContainerDataType.stringType)
    cTabelas.AddField("MOSTRAREGISTROS", enuContainerDataType.booleanType)
    cTabelas.DeleteAll()
  End Sub

  ''' <summary>
  ''' Acrescenta uma tabela para ser avaliada sua integridade e a mensagem que será exibida
  ''' se estiver com registros
  ''' </summary>
  ''' <param name="parTabela"></param>
  ''' <param name="parTextoMensagem"></param>
  ''' <param name="parSelect">Instrução Select quando há mais de uma condição, como substituição da cláusula WHERE</param>
  Public Sub AdicionaTabela(ByVal parSistema As enuSistemas, parTabela As String, parWhere As String, parTextoMensagem As String,
                            Optional ByVal parSelect As String = Nothing, Optional ByVal parMostraRegistros As Boolean = False)
    ' Insert opens a new row that the FieldByName assignments fill; parSelect, when given,
    ' replaces the generated query.
    cTabelas.Insert()
    cTabelas.FieldByName("SISTEMA").AsInteger = parSistema
    cTabelas.FieldByName("TABELA").AsString = parTabela
    cTabelas.FieldByName("WHERE").AsString = parWhere
    cTabelas.FieldByName("TEXTOMENSAGEM").AsString = parTextoMensagem
    cTabelas.FieldByName("SELECT").AsString = parSelect
    cTabelas.FieldByName("MOSTRAREGISTROS").AsInteger = CBool(parMostraRegistros)
  End Sub

  ''' <summary>
  ''' The result starts False and stays False if anything throws. A message appears only when
  ''' validation failed, parMostraMensagem is True and sMsg is not empty.
  ''' </summary>
  Public Function ValidaIntegridade(Optional ByVal parMostraMensagem As Boolean = False, Optional pValidarSistemasIntegrados As Boolean = True) As Boolean
    Dim sMsg As String : sMsg = ""
    ValidaIntegridade = False
    Try
      '-- Verifica dependências
      '----------------------------------------------------------
      sMsg = ""
      Dim pMostraValidacaoGrid As Boolean = False
      ValidaIntegridade = ValidacaoRecursivaPorSistema(Sistema, sMsg, pValidarSistemasIntegrados, pMostraValidacaoGrid)
      '----------------------------------------------------------
      If Not ValidaIntegridade And parMostraMensagem And sMsg <> "" Then
        ' The grid shows cDados, so it displays whatever the last PossuiRegistro call kept.
        If pMostraValidacaoGrid Then
          frmMsgBoxGrid.ShowForm(sMsg, Nothing, cDados, False, False, True, False, False, Nothing, False)
        Else
          supSMsgBox(sMsg, vbExclamation + vbOKOnly)
        End If
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
  End Function

  Private Function PossuiRegistro(pSistema As clsSistema, parTabela As String, parWhere As String,
                                  Optional ByVal parSelect As String = Nothing, Optional ByVal parMostraRegistros As Boolean = False) As Boolean

    On Error GoTo Err_Proc

    Dim sSQL As String = ""
    Dim TabelaExiste As Boolean
    cDados = New clsContainer
    ' Defaults to True: after a load failure or runtime error, Err_Proc shows a message, jumps to
    ' Exit_Proc and still returns True.
    PossuiRegistro = True

    '-- valida se a tabela existe no banco
    TabelaExiste = fugExisteViewTabela(parTabela, enuTipoObjetoBanco.Todos, , pSistema.NomeBase)
    ' A missing table or view counts as having no rows.
    If Not TabelaExiste Then
      PossuiRegistro = False
      Exit Function
    End If

    ' An empty parSelect also equals Nothing. Table X on base B with where id = 1 gives SELECT TOP
    ' 1 1 FROM B.dbo.X WHERE id = 1.
    If parSelect = Nothing Then
      If parMostraRegistros Then
        sSQL = "SELECT * "
      Else
        sSQL = "SELECT TOP 1 1 "
      End If
      sSQL = sSQL & "  FROM " & pSistema.NomeBase & ".dbo." & parTabela
      sSQL = sSQL & " WHERE " & parWhere
    Else
      ' A custom select ignores parWhere, although the existence check above used parTabela.
      sSQL = parSelect
    End If

    If Not cDados.LoadFromSQL(sSQL) Then GoTo Err_Proc

    PossuiRegistro = (cDados.Count > 0)

Exit_Proc:
    If parMostraRegistros Then
      Exit Function
    Else
      cDados = Nothing
      Exit Function
    End If

Err_Proc:
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    GoTo Exit_Proc
  End Function

  Sub New()
    Class_Initialize_VB6()
  End Sub
End Class
