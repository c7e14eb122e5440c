' Wraps the TipoOrgaoOficialPublicacao table in a record-cursor class. One of the Inicializa
' methods runs a SELECT into the private container glfDados. The Move methods and Locate position
' its current row, and the typed properties read and write that row's fields. Grava and Exclui act
' on the current row only, and GravaTodos and ExcluiTodos loop them over the loaded set, so a load
' must come first. Each write runs its own statement through supExecutaSQL and then logs an entry
' tagged with the caller's parMenu.
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports VBLibrary.VB6SpecialMethods

Public Class clsTipoOrgaoOficialPublicacao

   ''' <summary>
   ''' Holds the rows loaded by funInicializa together with the cursor position. Every property and
   ''' Move method goes through it, so a new instance has no row to show until a load succeeds.
   ''' </summary>
   Private glfDados As SULibrary.clsContainer

   Sub New()
      glfDados = New SULibrary.clsContainer
   End Sub

   Public ReadOnly Property EOF As Boolean
      Get
         Return glfDados.EOF
      End Get
   End Property

   Public Property Index As Integer
      Set(value As Integer)
         glfDados.Index = value
      End Set
      Get
         Index = glfDados.Index
      End Get
   End Property

   Public ReadOnly Property Count As Integer
      Get
         Count = glfDados.Count
      End Get
   End Property

   Public Sub MoveFirst()
      glfDados.MoveFirst()
   End Sub

   Public Sub MoveLast()
      glfDados.MoveLast()
   End Sub

   Public Sub MoveNext()
      glfDados.MoveNext()
   End Sub

   Public Sub MovePrevious()
      glfDados.MovePrevious()
   End Sub

   Public Function Locate(ByVal parFieldName As String, ByVal parValue As Object) As Boolean
      Locate = glfDados.Locate(parFieldName, parValue)
   End Function

   Public Property cdIdentificador() As Integer
      Get
         Return glfDados.FieldByName("cdIdentificador").AsInteger
      End Get
      Set(ByVal Value As Integer)
         glfDados.FieldByName("cdIdentificador").AsInteger = Value
      End Set
   End Property

   Public Property dsIdentificador() As String
      Get
         Return glfDados.FieldByName("dsIdentificador").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("dsIdentificador").AsString = Value
      End Set
   End Property

   Public Property PKID() As Integer
      Get
         Return glfDados.FieldByName("PKID").AsInteger
      End Get
      Set(ByVal Value As Integer)
         glfDados.FieldByName("PKID").AsInteger = Value
      End Set
   End Property

   ''' <summary>
   ''' The value is stored as an integer field and narrowed to Short on read. With Option Strict
   ''' off, a stored value outside Short's range makes the getter throw OverflowException.
   ''' </summary>
   Public Property cdUF() As Short
      Get
         Return glfDados.FieldByName("cdUF").AsInteger
      End Get
      Set(ByVal Value As Short)
         glfDados.FieldByName("cdUF").AsInteger = Value
      End Set
   End Property

   ''' <summary>
   ''' funInicializa keeps only rows where this column equals 'S' unless parSomenteAtivos is False.
   ''' </summary>
   Public Property ATIVO() As String
      Get
         Return glfDados.FieldByName("ATIVO").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("ATIVO").AsString = Value
      End Set
   End Property

   ''' <summary>
   ''' funInicializa sorts on this column first, in descending order.
   ''' </summary>
   Public Property POSSUI_FORNECEDOR() As String
      Get
         Return glfDados.FieldByName("POSSUI_FORNECEDOR").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("POSSUI_FORNECEDOR").AsString = Value
      End Set
   End Property

   Public Property POSSUI_DATA_REMESSA() As String
      Get
         Return glfDados.FieldByName("POSSUI_DATA_REMESSA").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("POSSUI_DATA_REMESSA").AsString = Value
      End Set
   End Property

   Public Property POSSUI_DATA_PUBLICACAO() As String
      Get
         Return glfDados.FieldByName("POSSUI_DATA_PUBLICACAO").AsString
      End Get
      Set(ByVal Value As String)
         glfDados.FieldByName("POSSUI_DATA_PUBLICACAO").AsString = Value
      End Set
   End Property

   Public Property ID_TIPO_PROCESSO() As Integer
      Get
         Return glfDados.FieldByName("ID_TIPO_PROCESSO").AsInteger
      End Get
      Set(ByVal Value As Integer)
         glfDados.FieldByName("ID_TIPO_PROCESSO").AsInteger = Value
      End Set
   End Property

   ''' <summary>
   ''' Loads the row with the given key. It returns False when none matches, and by default the row
   ''' must also have ATIVO = 'S', so an inactive key also gives False.
   ''' </summary>
   Public Function Inicializa(parPKID As Integer) As Boolean
      Inicializa = funInicializa("PKID = " & parPKID)
   End Function

   ''' <summary>
   ''' Example: parcdUF 35 with rows present, parID_TIPO_PROCESSO 3, parLeiLicitacao 1 and sgUF "SP"
   ''' gives "cdUF = 35 AND (ID_TIPO_PROCESSO = 3 OR ID_TIPO_PROCESSO IS NULL) AND cdIdentificador
   ''' &lt;&gt; 12". With parID_TIPO_PROCESSO 0 the Nothing branch adds no text, so parLeiLicitacao
   ''' is ignored as well.
   ''' </summary>
   Public Function InicializaPorUF(parcdUF As Integer, Optional ByVal parID_TIPO_PROCESSO As Integer = 0, Optional parSomenteAtivos As Boolean = True, Optional parLeiLicitacao As Integer = 0) As Boolean
      InicializaPorUF = funInicializa("cdUF = " & RetornacdUF(parcdUF) & If(parID_TIPO_PROCESSO <> 0, " AND (ID_TIPO_PROCESSO = " & parID_TIPO_PROCESSO & " OR ID_TIPO_PROCESSO IS NULL)" & If(parLeiLicitacao = 1, " AND cdIdentificador <> " & RetornaIdentificadorPNCPPorEstado(parcdUF), ""), Nothing), parSomenteAtivos)
   End Function

   ''' <summary>
   ''' Picks a fixed code from glbPrefeitura.sgUF. parcdUF is never read, so the result depends only
   ''' on the current municipality's state, and any state other than SP, SC or RS gets 11.
   ''' </summary>
   Private Shared Function RetornaIdentificadorPNCPPorEstado(parcdUF As Integer) As Integer
      Select Case glbPrefeitura.sgUF
         Case "SP"
            Return 12
         Case "SC"
            Return 16
         Case "RS"
            Return 14
         Case Else
            Return 11
      End Select
   End Function

   ''' <summary>
   ''' Builds the SELECT for every loader. parWhere must be a complete, non-empty condition because
   ''' the active filter is appended right after it with AND. Returns True only when the load
   ''' succeeds and yields at least one row.
   ''' </summary>
   Public Function funInicializa(ByVal parWhere As String, Optional parSomenteAtivos As Boolean = True) As Boolean

      Try
         Dim objScript As New System.Text.StringBuilder
         funInicializa = False
         objScript.AppendLine("SELECT cdIdentificador")
         objScript.AppendLine("     , dsIdentificador")
         objScript.AppendLine("     , PKID")
         objScript.AppendLine("     , cdUF")
         objScript.AppendLine("     , ATIVO")
         objScript.AppendLine("     , POSSUI_FORNECEDOR")
         objScript.AppendLine("     , POSSUI_DATA_REMESSA")
         objScript.AppendLine("     , POSSUI_DATA_PUBLICACAO")
         objScript.AppendLine("     , ID_TIPO_PROCESSO")
         objScript.AppendLine("  FROM TipoOrgaoOficialPublicacao")
         objScript.AppendLine(" WHERE " & parWhere)
         If parSomenteAtivos Then
            objScript.AppendLine(" AND ATIVO = 'S'")
         End If
         ' The sort order of POSSUI_FORNECEDOR descending, then cdIdentificador, is the order
         ' callers see when iterating from MoveFirst.
         objScript.AppendLine(" ORDER BY POSSUI_FORNECEDOR DESC")
         objScript.AppendLine("     , cdIdentificador")

         If Not glfDados.LoadFromSQL(objScript.ToString, glbDataBaseODBC) Then Exit Function

         funInicializa = glfDados.Count > 0

      Catch ex As Exception
         ' Rethrows through the VB Err object with the source set to "Inicializa", keeping the
         ' number, description and help data.
         Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try

   End Function

   ''' <summary>
   ''' Returns parcdUF when at least one row exists for that state and 99 otherwise. For example, 42
   ''' with no rows becomes 99, so InicializaPorUF then loads the rows stored under cdUF 99.
   ''' </summary>
   Public Function RetornacdUF(ByVal parcdUF As Integer) As Integer
      Dim rsTabela As VBLibrary.DAORecordset = Nothing
      If supConsultaSQL("SELECT TOP 1 PKID FROM TipoOrgaoOficialPublicacao WHERE cdUF = " & parcdUF, 512, glbDataBaseODBC, rsTabela) Then
         If Not rsTabela.EOF Then
            rsTabela.Close()
            Return parcdUF
         Else
            rsTabela.Close()
            Return 99
         End If
      End If
   End Function

   ''' <summary>
   ''' Saves the current row. A probe SELECT by PKID decides between INSERT and UPDATE, so the
   ''' caller must set PKID because nothing here generates it. Returns False on EOF or on any failed
   ''' step; when only the log call fails, the row is already written.
   ''' </summary>
   Public Function Grava(parMenu) As Boolean

      Dim objScript As String
      objScript = ""

      Try
         Grava = False

         If EOF Then Exit Function

         objScript = Nothing
         objScript = objScript & "SELECT TOP 1 1"
         objScript = objScript & "  FROM TipoOrgaoOficialPublicacao"
         objScript = objScript & " WHERE PKID = " & PKID

         Dim rsTabela As VBLibrary.DAORecordset = Nothing
         If Not supConsultaSQL(objScript, 0, glbDataBaseODBC, rsTabela) Then Exit Function
         ' An empty probe result means no row with this PKID exists yet, so the current row is
         ' inserted.
         Dim fInclusao As Boolean = rsTabela.EOF
         rsTabela.Close()

         objScript = Nothing
         If fInclusao Then
            objScript = objScript & "INSERT INTO TipoOrgaoOficialPublicacao"
            objScript = objScript & "       ("
            objScript = objScript & "       cdIdentificador"
            objScript = objScript & "     , dsIdentificador"
            objScript = objScript & "     , PKID"
            objScript = objScript & "     , cdUF"
            objScript = objScript & "     , ATIVO"
            objScript = objScript & "     , POSSUI_FORNECEDOR"
            objScript = objScript & "     , POSSUI_DATA_REMESSA"
            objScript = objScript & "     , POSSUI_DATA_PUBLICACAO"
            objScript = objScript & "     , ID_TIPO_PROCESSO"
            objScript = objScript & "       ) VALUES ("
            ' Each value passes through fugAjustaCampoSQL with its container type so it is written
            ' into the statement as an SQL literal of that type.
            objScript = objScript & "       " & fugAjustaCampoSQL(ByVal6(cdIdentificador), enuContainerDataType.Long)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(dsIdentificador), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(PKID), enuContainerDataType.Long)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(cdUF), enuContainerDataType.Integer)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(ATIVO), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(POSSUI_FORNECEDOR), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(POSSUI_DATA_REMESSA), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(POSSUI_DATA_PUBLICACAO), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , " & fugAjustaCampoSQL(ByVal6(ID_TIPO_PROCESSO), enuContainerDataType.Long)
            objScript = objScript & "       )"
         Else
            objScript = objScript & "UPDATE TipoOrgaoOficialPublicacao"
            objScript = objScript & "   SET cdIdentificador = " & fugAjustaCampoSQL(ByVal6(cdIdentificador), enuContainerDataType.Long)
            objScript = objScript & "     , dsIdentificador = " & fugAjustaCampoSQL(ByVal6(dsIdentificador), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , PKID = " & fugAjustaCampoSQL(ByVal6(PKID), enuContainerDataType.Long)
            objScript = objScript & "     , cdUF = " & fugAjustaCampoSQL(ByVal6(cdUF), enuContainerDataType.Integer)
            objScript = objScript & "     , ATIVO = " & fugAjustaCampoSQL(ByVal6(ATIVO), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , POSSUI_FORNECEDOR = " & fugAjustaCampoSQL(ByVal6(POSSUI_FORNECEDOR), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , POSSUI_DATA_REMESSA = " & fugAjustaCampoSQL(ByVal6(POSSUI_DATA_REMESSA), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , POSSUI_DATA_PUBLICACAO = " & fugAjustaCampoSQL(ByVal6(POSSUI_DATA_PUBLICACAO), SULibrary.enuContainerDataType.String)
            objScript = objScript & "     , ID_TIPO_PROCESSO = " & fugAjustaCampoSQL(ByVal6(ID_TIPO_PROCESSO), enuContainerDataType.Long)
            ' The UPDATE matches on the current PKID, which the SET list also rewrites with the
            ' same value.
            objScript = objScript & " WHERE PKID = " & PKID
         End If

         If Not supExecutaSQL(objScript) Then Exit Function

         ' The log text starts with "Inc" for an insert or "Alt" for an update, followed by the
         ' key and the formatted description.
         If Not supLogAtualizacao(parMenu, (If(fInclusao, "Inc", "Alt")) & " TipoOrgaoOficialPublicacao - PKID = " & PKID & ", dsIdentificador: " & fugAjustaCampoSQL(ByVal6(dsIdentificador), SULibrary.enuContainerDataType.String)) Then Exit Function

         Grava = True

      Catch ex As Exception
         Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try

   End Function

   ''' <summary>
   ''' Saves every loaded row starting from the first. It stops at the first failure and leaves the
   ''' cursor on that row; on success the cursor ends at EOF.
   ''' </summary>
   Public Function GravaTodos(parMenu) As Boolean
      Try
         GravaTodos = False
         MoveFirst()
         Do While Not EOF()
            If Not Grava(parMenu) Then Exit Function
            MoveNext()
         Loop
         GravaTodos = True
      Catch ex As Exception
         Err.Raise(Err.Number, "GravaTodos", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try
   End Function

   ''' <summary>
   ''' Deletes from the table first and only then from the container, so a failed DELETE leaves the
   ''' loaded rows unchanged.
   ''' </summary>
   Public Function Exclui(parMenu) As Boolean

      Dim objScript As String
      objScript = ""

      Try
         Exclui = False

         If EOF Then Exit Function

         objScript = Nothing
         objScript = objScript & "DELETE TipoOrgaoOficialPublicacao"
         objScript = objScript & " WHERE PKID = " & PKID

         If Not supExecutaSQL(objScript) Then Exit Function

         glfDados.Delete()

         If Not supLogAtualizacao(parMenu, "Exc TipoOrgaoOficialPublicacao - PKID = " & PKID & ", dsIdentificador: " & fugAjustaCampoSQL(ByVal6(dsIdentificador), SULibrary.enuContainerDataType.String)) Then Exit Function

         Exclui = True

      Catch ex As Exception
         Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try

   End Function

   ''' <summary>
   ''' Starts at the last row and calls Exclui while not at EOF without moving the cursor itself, so
   ''' progress depends on where glfDados.Delete leaves the position. It stops at the first failure.
   ''' </summary>
   Public Function ExcluiTodos(parMenu) As Boolean
      Try
         ExcluiTodos = False
         MoveLast()
         Do While Not EOF()
            If Not Exclui(parMenu) Then Exit Function
         Loop
         ExcluiTodos = True
      Catch ex As Exception
         Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try
   End Function

   ''' <summary>
   ''' Returns a fixed code for the municipality's state from glbPrefeitura.UF. Any state other than
   ''' São Paulo, Rio Grande do Sul and Santa Catarina gets the Rio Grande do Sul value, 9.
   ''' </summary>
   Function RetornacdIdentificadorEditalConvocacao() As Integer
      Try
         Select Case glbPrefeitura.UF

            Case enuUF.São_Paulo
               Return 10

            Case enuUF.Rio_Grande_Do_Sul
               Return 9

            Case enuUF.Santa_Catarina
               Return 14

            Case Else
               Return 9

         End Select
      Catch ex As Exception
         Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try
   End Function

   ''' <summary>
   ''' Same mapping scheme as RetornacdIdentificadorEditalConvocacao with a different set of codes.
   ''' Unlisted states again share the Rio Grande do Sul value, 10.
   ''' </summary>
   Function RetornacdIdentificadorRelacaoConvidados() As Integer
      Try
         Select Case glbPrefeitura.UF
            Case enuUF.São_Paulo
               Return 11

            Case enuUF.Rio_Grande_Do_Sul
               Return 10

            Case enuUF.Santa_Catarina
               Return 15

            Case Else
               Return 10

         End Select
      Catch ex As Exception
         Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
      End Try
   End Function

End Class
