' Keeps a list of table checks and tests whether a table in a system's database holds rows
' matching a condition, reporting failures to the user. AdicionaTabela appends entries to
' cTabelas, and ValidaIntegridade runs the validation for the configured Sistema and shows its
' message. PossuiRegistro queries one table and keeps the rows in cDados when they are to be
' displayed. Sistema must be assigned before validating.
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports Newtonsoft.Json.Linq

Partial Public Class clsValidacao

   ''' <summary>
   ''' One row per registered check: system, table, WHERE condition, message text, optional full
   ''' SELECT and a flag for keeping the matched rows.
   ''' </summary>
   Private cTabelas As New clsContainer
   Private cSistema As clsSistema
   ''' <summary>
   ''' Replaced on every PossuiRegistro call and kept only when rows are to be shown;
   ''' ValidaIntegridade hands it to frmMsgBoxGrid.
   ''' </summary>
   Private cDados As clsContainer

   Public Sub New()
      Class_Initialize_VB6()
   End Sub

   Public Property Sistema As clsSistema
      Set(value As clsSistema)
         cSistema = value
      End Set
      Get
         ' When no system was assigned, the getter warns the user and returns Nothing.
         If cSistema Is Nothing Then
            supSMsgBox("Atenção. Não foram informadas as dependências [clsSistema] para utilização deste recurso [clsValidacao].", MsgBoxStyle.Exclamation)
         Else
            Sistema = cSistema
         End If
      End Get
   End Property

   Private Sub Class_Initialize_VB6()
      cTabelas.AddField("SISTEMA", enuContainerDataType.Integer)
      cTabelas.AddField("TABELA", enuContainerDataType.String)
      cTabelas.AddField("WHERE", enuContainerDataType.String)
      cTabelas.AddField("TEXTOMENSAGEM", enuContainerDataType.String)
      cTabelas.AddField("SELECT", enuContainerDataType.String)
      cTabelas.AddField("MOSTRAREGISTROS", enuContainerDataType.Boolean)

      ' Defining the fields and then clearing leaves an empty container with its schema in place
      ' for AdicionaTabela.
      cTabelas.DeleteAll()
   End Sub

   Public Sub AdicionaTabela(parSistema As enuSistemas, parTabela As String, parWhere As String, parTextoMensagem As String, Optional parSelect As String = Nothing, Optional parMostraRegistros As Boolean = False)
      With cTabelas
         .Insert()
         .FieldByName("SISTEMA").AsInteger = parSistema
         .FieldByName("TABELA").AsString = parTabela
         .FieldByName("WHERE").AsString = parWhere
         .FieldByName("TEXTOMENSAGEM").AsString = parTextoMensagem
         .FieldByName("SELECT").AsString = parSelect
         .FieldByName("MOSTRAREGISTROS").AsInteger = parMostraRegistros
      End With
   End Sub

   Public Function ValidaIntegridade(Optional parMostraMensagem As Boolean = False, Optional pValidarSistemasIntegrados As Boolean = True) As Boolean
      Dim objScript As String = ""

      Try
         objScript = ""

         Dim pDesconsiderarRegistro As Boolean = False
         ValidaIntegridade = ValidacaoRecursivaPorSistema(Sistema, objScript, pValidarSistemasIntegrados, pDesconsiderarRegistro)

         ' A message appears only when validation fails, parMostraMensagem is True and text was
         ' produced. With pDesconsiderarRegistro set, the text is shown with the kept rows in a
         ' grid; otherwise it appears in a plain box. Exceptions are shown, not rethrown.
         If ValidaIntegridade = False And parMostraMensagem And objScript <> "" Then
            If pDesconsiderarRegistro Then
               frmMsgBoxGrid.ShowForm(objScript, Nothing, cDados)
            Else
               supSMsgBox(objScript, MsgBoxStyle.Exclamation)
            End If
         End If


      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
      End Try

   End Function

   ''' <summary>
   ''' Starts at True and returns False when the table does not exist in pSistema.NomeBase or the
   ''' query finds no rows. A load failure or runtime error shows a message and keeps True.
   ''' </summary>
   Private Function PossuiRegistro(pSistema As clsSistema, parTabela As String, parWhere As String, Optional parSelect As String = Nothing, Optional parMostraRegistros As Boolean = False) As Boolean

      On Error GoTo TrataErro

      Dim objScript As String = ""
      cDados = New clsContainer

      PossuiRegistro = True

      If fugExisteViewTabela(parTabela, enuTipoObjetoBanco.Tabela,  , pSistema.NomeBase) = False Then
         PossuiRegistro = False
         GoTo Retorno
      End If

      ' When parSelect is given it replaces the whole query, and parTabela is then used only for
      ' the existence check. Otherwise "SELECT *" is used when rows must be kept and "TOP 1 1"
      ' when only existence matters.
      If parSelect = Nothing Then
         If parMostraRegistros Then
            objScript = "SELECT * "
         Else
            objScript = "SELECT TOP 1 1 "
         End If
         objScript = objScript & "  FROM " & pSistema.NomeBase & ".dbo." & parTabela
         objScript = objScript & " WHERE " & parWhere
      Else
         objScript = parSelect
      End If

      If cDados.LoadFromSQL(objScript) = False Then GoTo TrataErro
      PossuiRegistro = cDados.Count > 0

Retorno:

      If parMostraRegistros Then
         Exit Function
      Else
         cDados = Nothing
      End If

      Exit Function

TrataErro:
      supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

      GoTo Retorno

   End Function

End Class
