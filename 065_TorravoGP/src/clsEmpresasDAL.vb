' Data access for RolEmpresas. Obtem loads companies and checks each company accepted by
' EmpresaHabilitada against PermissaoEmpresa for glbCdUsuario, deleting and counting the rows that
' have no permission. Grava replaces the table's contents with the container's codes, and
' ExcluiTodas empties it. Obtem, Grava and ExcluiTodas each clear glfErro before they run.
Imports SULibrary
Imports VBLibrary

Public Class clsEmpresasDAL

  Private glfErro As String = ""
  Private glfQtasEmpresasNegadas As Short

  Public ReadOnly Property QtdEmpresasNegadas() As Short
    Get
      QtdEmpresasNegadas = glfQtasEmpresasNegadas
    End Get
  End Property

  Public Function TemErro() As Boolean
    If glfErro <> "" Then
      TemErro = True
    Else
      TemErro = False
    End If
  End Function

  Public Function ObtemErro() As String
    ObtemErro = glfErro
  End Function

  Public Function Obtem(ByVal parCdEmpresa As Short, ByVal parValidaPermissao As Boolean) As clsContainer
    Dim dtbDados As New clsContainer
    Dim dtbRecordset As DAORecordset
    Dim strSQL As String = ""
    Dim intQtdReg As Short = 0

    'zerando a quantidade de empresas negadas
    glfQtasEmpresasNegadas = 0

    'inicializando erro
    glfErro = ""

    'Verifica permissao de empresa
    If parValidaPermissao Then

      'abrindo recordset
      glbSQL = "Select * from PermissaoEmpresa"
      ' Only whether this recordset opens is checked. If opening fails, the function returns
      ' Nothing and glfErro stays empty, so TemErro reports False.
      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trForwardOnly, glbPlataforma, dtbRecordset) Then

        Exit Function

      End If

    End If

    strSQL = "SELECT CdEmpresa, NaEmpresa, NmEmpresa"
    strSQL = strSQL & " FROM RolEmpresas"
    ' Zero or a negative code loads every company. For example, 3 adds "WHERE CdEmpresa = 3".
    If parCdEmpresa > 0 Then
      strSQL = strSQL & " WHERE CdEmpresa = " & parCdEmpresa
    End If
    strSQL = strSQL & " Order By CdEmpresa"
    If Not dtbDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False) Then
      glfErro = Err.Number & " - " & ErrorToString()
    Else
      ' An empty RolEmpresas sets the access-denied message and returns Nothing.
      If dtbDados.Count = 0 Then
        glfErro = "Acesso negado, não foi encontrado nenhuma empresa."
      Else
        dtbDados.MoveFirst()
        Do While Not dtbDados.EOF
          Dim LiberarEmpresa As Boolean = True
          ' Companies that EmpresaHabilitada rejects skip the permission check and stay in the
          ' result.
          If EmpresaHabilitada(dtbDados.FieldByName("CdEmpresa").AsInteger, dtbDados.FieldByName("NaEmpresa").AsString) Then
            'incrementando contador de registros
            intQtdReg = intQtdReg + 1

            'Verifica a empresa
            Dim intCdEmpresaAux As Short = dtbDados.FieldByName("CdEmpresa").AsInteger
            glbSQL = "SELECT * from PermissaoEmpresa where CdUsuario = " & glbCdUsuario & " And CdEmpresa = " & dtbDados.FieldByName("CdEmpresa").AsString
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.trForwardOnly, glbPlataforma, dtbRecordset) Then

              Exit Function

            ElseIf dtbRecordset.EOF Then
              'SE chegou aqui é por que o usuário não tem permissão para acessar
              'a empresa item.
              glfQtasEmpresasNegadas += 1
              ' The cursor is not advanced after a deletion, so the next pass reads whatever row
              ' the container is on after Delete.
              dtbDados.Delete()

              'não permite liberar para operação
              LiberarEmpresa = False
            End If
          End If
          If LiberarEmpresa Then
            dtbDados.MoveNext()
          End If
        Loop

        'posicionando na primeira linha
        dtbDados.MoveFirst()
        Obtem = dtbDados
      End If
    End If

  End Function

  Public Function Grava(ByVal parObj As clsContainer) As Boolean
    Dim strSQL As String

    ' Every existing row is removed first, then rebuilt from parObj.
    strSQL = "DELETE FROM RolEmpresas "
    glfErro = ""

    If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
      glfErro = Err.Number & " - " & ErrorToString()
      Grava = False
    Else
      parObj.MoveFirst()
      Do While Not parObj.EOF
        ' Rows with CdEmpresa 0 are skipped and not inserted.
        If parObj.FieldByName("CdEmpresa").AsInteger <> 0 Then
          If Not supExecutaSQL("INSERT INTO RolEmpresas" & "(CdEmpresa" & ") VALUES (" & parObj.FieldByName("CdEmpresa").AsInteger & ")", 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Grava = False
            ' Stops at the first failed insert. The delete and any earlier inserts are not undone
            ' by this method.
            Exit Function
          End If
        End If
        parObj.MoveNext()
      Loop
      Grava = True
    End If

  End Function

  Public Function ExcluiTodas() As Boolean
    Dim strSQL As String

    strSQL = "DELETE FROM RolEmpresas "
    ExcluiTodas = False
    glfErro = ""

    If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
      glfErro = Err.Number & " - " & ErrorToString()
    Else
      ExcluiTodas = True
    End If

  End Function

End Class
