' Loads the variable registration types and the registration fields a user may see, and checks
' typed input against those field definitions. CarregarCampos must run first. It fills the shared
' glfCampos container, records the registration type and builds the key list in glfChave.
' ValidaCampo and mensagem then search that same container by field identifier. Both searches move
' the container's cursor, so a caller walking Campos loses its position when they run.
' CarregarCadastrosVariaveis stands apart and returns its own new container.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary.VB6Methods
Public Class clsCadastroVariavel
  Private glfcdTpCadastro As Integer
  ''' <summary>
  ''' A comma-terminated list of field identifiers on card (ficha) 1, built by CarregarCampos.
  ''' </summary>
  Private glfChave As String = ""

  Private glfCampos_lazy As clsContainer

  Private Property glfCampos As clsContainer
    Get
      If glfCampos_lazy Is Nothing Then
        glfCampos_lazy = New clsContainer
      End If
      Return glfCampos_lazy
    End Get
    Set(value As clsContainer)
      glfCampos_lazy = value
    End Set
  End Property

  Public Function CarregarCadastrosVariaveis(parTipoTabela As Short) As clsContainer
    Dim strSQL As String
    Dim rstTabela As New clsContainer
    '----------------------------
    'Carrega tipos de cadastro variáveis
    '----------------------------
    strSQL = "SELECT cdTipoCadastro, "
    strSQL = strSQL & " dsTipoCadastro, "
    strSQL = strSQL & " dsTipoCadastroAbreviado "
    strSQL = strSQL & "  FROM VAR_TIPOSDECADASTRO "
    strSQL = strSQL & " WHERE idTipoTabela = " & parTipoTabela
    strSQL = strSQL & "   AND inManutencaoCadastro = 1"
    strSQL = strSQL & " ORDER BY cdTipoCadastro "

    ' The load result is not checked; the container is returned whatever the outcome.
    Call rstTabela.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

    CarregarCadastrosVariaveis = rstTabela

  End Function


  Public ReadOnly Property cdTpCadastro() As Integer
    Get
      cdTpCadastro = glfcdTpCadastro
    End Get
  End Property

  Public ReadOnly Property Campos() As clsContainer
    Get
      Campos = glfCampos
    End Get
  End Property

  Public ReadOnly Property Chave() As String
    Get
      Chave = glfChave
    End Get
  End Property

  ''' <summary>
  ''' The query loads only fields linked to this user in VAR_USUARIOCAMPO whose field number is
  ''' above parQtdeCamposChave. They are ordered by card, then by sequence.
  ''' </summary>
  Public Sub CarregarCampos(parcdTpCadastro As Integer, parcdUsuario As Integer, parQtdeCamposChave As Short)
    Dim strSQL As String

    'Monta SQL - apenas campos que o usuário pode ver
    strSQL = "SELECT Var_CampoBoletim.*" _
             & "   FROM Var_CampoBoletim " _
             & " INNER JOIN VAR_USUARIOCAMPO ON Var_CampoBoletim.cdTipoCadastro = Var_UsuarioCampo.cdTipoCadastro" _
             & "                            AND Var_CampoBoletim.nrCampoBoletim = Var_UsuarioCampo.nrCampoBoletim " _
             & " INNER JOIN VAR_TIPOSDECADASTRO ON VAR_TIPOSDECADASTRO.cdTipoCadastro = Var_CampoBoletim.cdTipoCadastro " _
             & " WHERE Var_UsuarioCampo.cdTipoCadastro = " & parcdTpCadastro _
             & "   AND Var_UsuarioCampo.cdUsuario = " & parcdUsuario _
             & "   AND Var_CampoBoletim.nrCampoBoletim > " & parQtdeCamposChave _
             & " ORDER BY Var_CampoBoletim.nrFicha, Var_CampoBoletim.nrSequenciaBoletim"

    glfcdTpCadastro = parcdTpCadastro
    Call glfCampos.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)


    ' glfChave is appended to and never reset, so a second call adds to the first list. With
    ' identifiers A and C on card 1 and B on card 2, the result is "A,C," with a trailing comma.
    Call glfCampos.MoveFirst()
    Do While Not glfCampos.EOF
      If glfCampos.FieldByName("nrFicha").AsInteger = 1 Then
        glfChave = glfChave & glfCampos.FieldByName("dsIdentificacaoCampo").AsString & ","
      End If

      Call glfCampos.MoveNext()
    Loop

    ' Rewinding leaves the cursor on the first field for callers that read Campos.
    Call glfCampos.MoveFirst()

  End Sub

  Public Function ValidaCampo(parCdCampo As String, parConteudo As String) As String
    Dim strWhere As String ' Condicao de selecao.
    Dim strMensagem As String = ""

    strWhere = " dsIdentificacaoCampo = '" & parCdCampo & "'"
    ValidaCampo = ""

    ' Without a prior CarregarCampos call, this runs against a new, unloaded container.
    Call glfCampos.MoveFirst()
    Call glfCampos.LocateWhere(strWhere, True)

    ' After the search, this name comparison confirms the cursor is on the requested field; an
    ' unknown identifier gets an empty message.
    If glfCampos.FieldByName("dsIdentificacaoCampo").AsString = parCdCampo Then
      If glfCampos.FieldByName("tpCampo").AsString = "A" Then
        ' Type A checks the trimmed length: with vlTamanhoCampo 5, " abcdef " trims to 6
        ' characters and is rejected.
        If Len6(Trim(parConteudo)) > glfCampos.FieldByName("vlTamanhoCampo").AsInteger Then
          strMensagem = "O tamanho máximo do conteúdo do campo é " & glfCampos.FieldByName("vlTamanhoCampo").AsString & " posições."
        End If
      ElseIf IsNumeric6(parConteudo) Then
        If Not (CDec(parConteudo) >= glfCampos.FieldByName("vlMinimo").Value And CDec(parConteudo) <= glfCampos.FieldByName("vlMaximo").Value) Then
          strMensagem = "O valor informado para o campo deve ser entre " & glfCampos.FieldByName("vlMinimo").Value & " e " & glfCampos.FieldByName("vlMaximo").Value & "."
        End If
      End If

      ' Each later check runs only while no message exists, so at most one message is returned.
      If strMensagem = "" Then
        ' The required check compares the untrimmed content with "", so a value made only of
        ' spaces counts as filled.
        If glfCampos.FieldByName("idObrigatorio").AsString = "S" And parConteudo = "" Then
          strMensagem = "Este campo tem conteúdo obrigatório."
        End If
        If strMensagem = "" Then
          If glfCampos.FieldByName("tpCampo").AsString = "D" And parConteudo <> "" Then
            ' Text that does not parse as a date gets no message here; only parsed dates with a
            ' year before 1900 are rejected.
            If IsDate6(parConteudo) Then
              If Year(parConteudo) < 1900 Then
                strMensagem = "A data informada não é uma data válida."
              End If
            End If
          End If
        End If
      End If
    End If

    ValidaCampo = strMensagem
  End Function

  Public Function mensagem(parCdCampo As String) As String
    Dim strWhere As String ' Condicao de selecao.
    Dim strMensagem As String
    strWhere = " dsIdentificacaoCampo = '" & parCdCampo & "'"
    strMensagem = ""
    Call glfCampos.MoveFirst()
    Call glfCampos.LocateWhere(strWhere, True)

    ' Returns the located field's dsMsgRodape text, or "" when the identifier is not found.
    If glfCampos.FieldByName("dsIdentificacaoCampo").AsString = parCdCampo Then
      strMensagem = glfCampos.FieldByName("dsMsgRodape").AsString
    End If

    mensagem = strMensagem
  End Function

End Class
