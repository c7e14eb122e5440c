' Maintains rows of the SigfisTipoCargo table through a screen with a numeric code field (mskcd)
' and a description field (txtDs). The first, previous, next and last buttons each fetch one
' neighbouring row by code and load it through TestaLido. Typing a code or picking one from the
' lookup runs Leitura, which loads the row if it exists. Grava inserts or updates depending on
' whether the code is already stored, and Exclui deletes by code; each runs its statement inside a
' transaction and then clears the form. Form_Load and Limpa empty the fields and propose the next
' free code through sequencia, as the highest stored code plus one.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.String

Imports GP.comum

Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrSigTipoCargo
   Inherits SUControlador

   ''' <summary>
   ''' First-paint flag: Form_Load sets it and Form_Paint clears it, so the extra supLimpaForm call
   ''' runs on the first paint only.
   ''' </summary>
   Dim glfPrimeiraVez As Short

   Public WithEvents cmdAnterior As ISUCommandButton
   Public WithEvents mskcd As ISUMask
   Public WithEvents txtDs As ISUMask
   Public WithEvents sbbButtonBar As ISUButtonBar
   Public WithEvents cmdPrimeiro As ISUCommandButton
   Public WithEvents cmdProximo As ISUCommandButton
   Public WithEvents cmdUltimo As ISUCommandButton

   Public Sub cmdAnterior_Click()
      Try
         Dim lngFuncao As Integer
         Dim snpDados As DAORecordset

         ' The handler does nothing unless this button is the form's active control.
         If Form.ActiveControl6 IsNot cmdAnterior Then
            Exit Sub
         End If

         ' The button stays disabled while the query runs. It is enabled again on both the found
         ' and the not-found paths below.
         cmdAnterior.Enabled = False

         ' The subquery takes the largest code below the current one, so the outer query returns
         ' the previous row. Val turns the field text into a number, and text with no leading
         ' digits becomes 0. With 7 in the field, codes 3 and 5 stored give row 5; with no lower
         ' code the recordset is empty.
         lngFuncao = supCreateRecordset(String.Format("SELECT *" & vbNewLine &
                                        "                FROM SigfisTipoCargo" & vbNewLine &
                                        "                WHERE cdTipoCargoTC IN (" & vbNewLine &
                                        "                " & vbTab & vbTab & "SELECT max(cdTipoCargoTC)" & vbNewLine &
                                        "                " & vbTab & vbTab & "FROM SigfisTipoCargo" & vbNewLine &
                                        "                " & vbTab & vbTab & "WHERE cdTipoCargoTC < {0})", Val(mskcd.Text)),
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.snpTipoBackward,
                                        glbPlataforma,
                                        snpDados)

         If Not lngFuncao Then
            Exit Sub
         End If

         Try
            ' There is no earlier row. Focus goes back to the code field if it is still editable,
            ' or to the description if a row is already loaded. The Finally below still closes the
            ' recordset after Exit Sub.
            If snpDados.EOF Then
               cmdAnterior.Enabled = True
               If mskcd.Enabled = True Then
                  supVoltaCampo(mskcd)
               Else
                  supVoltaCampo(txtDs)
               End If
               Exit Sub
            Else
               TestaLido(snpDados)
            End If
         Finally
            snpDados.Close()
         End Try

         ' A row is now on screen, so delete and save follow the permission checks. The code field
         ' is locked, so the key of the loaded row cannot be edited.
         sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
         sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
         sbbButtonBar.Buttons("Limpa").Enabled = True
         mskcd.Enabled = False
         supVoltaCampo(txtDs)
         cmdAnterior.Enabled = True

      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub mskcd_ButtonClick()
      Try

         ' These globals are the input to supConsultaTabela and must be set before the call.
         ' Columns, widths and headers have two entries each, in the same order, and glbRetorno
         ' names the column whose value comes back in glbItemSelect.
         glbTituloConsulta = "Tipo Cargo"
         glbNomeTabela = "SigfisTipoCargo"
         glbCampo = "[cdTipoCargoTC][dsTipoCargoTC]"
         glbTamanhoColunas = "7 120"
         glbNomeColunas = "[Código] [Descrição]"
         glbRetorno = "cdTipoCargoTC"
         glbSQL = "SELECT * FROM SigfisTipoCargo"
         glbSQL &= " ORDER BY cdTipoCargoTC"
         glbNomeDatabase = ""
         glbConnect = glbDatabaseEmpresaODBC.Connect
         supConsultaTabela("", Nothing)

         ' An empty glbItemSelect after the lookup means nothing was chosen. The field keeps its
         ' text and gets focus back.
         If glbItemSelect <> "" Then
            mskcd.Text = glbItemSelect
            Leitura()
         Else
            supVoltaCampo(mskcd)
         End If

      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub sbbButtonBar_Exclui()
      Try
         ' The user confirms before the authorization check. Answering No, or failing
         ' authorization, leaves the form and data untouched.
         If supFMsgBox("M0002 - Confirma a exclusão?",
                       vbQuestion + vbYesNo,
                       0) = vbNo Then
            Exit Sub
         End If

         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
         End If

         Dim strSQL As String
         ' Deletes by the numeric value of the code field, so at most the rows with that code are
         ' affected.
         strSQL = "DELETE FROM  SigfisTipoCargo WHERE cdTipoCargoTC = " & Val(mskcd.Text)

         'Begin Transaction
         supBeginTrans()

         Try
            ' A False result from the execute call rolls back and leaves the form as it is. An
            ' exception rolls back and is rethrown to the outer handler, which reports it through
            ' supTrataErro.
            If Not supCreateRecordset(strSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.snpTipoExecute,
                                      glbPlataforma) Then
               supRollback()
               Exit Sub
            End If

            supCommitTrans()

         Catch excecao As Exception
            supRollback()
            Throw
         End Try

         ' The form is cleared only after a successful commit.
         supLimpaForm(Form)
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub sbbButtonBar_Grava()
      Try
         ' All four checks must pass before anything is read or written: the save permission, a
         ' filled code, a filled description and authorization for Grava.
         If Not supPermiteGravacao(Form, False, True) Then
            Exit Sub
         End If

         If Not supCampoPreenchido(mskcd) Then
            Exit Sub
         End If

         If Not supCampoPreenchido(txtDs) Then
            Exit Sub
         End If

         If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
         End If

         Dim lngFuncao As Integer
         Dim snpDados As DAORecordset
         Dim logExistRegistro As Boolean
         Dim strSQL As String

         strSQL = "SELECT TOP 1 * FROM SigfisTipoCargo WHERE cdTipoCargoTC = " & Val(mskcd.Text)
         lngFuncao = supCreateRecordset(strSQL,
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.snpTipoBackward,
                                        glbPlataforma,
                                        snpDados)
         If Not lngFuncao Then
            Exit Sub
         End If

         Try
            ' EOF is True when no row has this code, so a True logExistRegistro selects the INSERT
            ' branch and False selects the UPDATE.
            logExistRegistro = snpDados.EOF
         Finally
            snpDados.Close()
         End Try

         If logExistRegistro Then
            strSQL = "INSERT INTO SigfisTipoCargo ("
            strSQL &= "cdTipoCargoTC, "
            strSQL &= "dsTipoCargoTC) VALUES ("
            strSQL &= Val(mskcd.Text) & ", "
            ' The description is passed through supDuplicaAspas and enclosed in double quotes; the
            ' code is written as the number Val returns.
            strSQL &= """" & supDuplicaAspas(txtDs.Text) & """)"

         Else
            ' Only the description changes; the code is the key in the WHERE clause.
            strSQL = "UPDATE SigfisTipoCargo SET "
            strSQL &= "dsTipoCargoTC = """ & supDuplicaAspas(txtDs.Text) & """"
            strSQL &= "WHERE cdTipoCargoTC = " & Val(mskcd.Text)
         End If

         'Begin Transaction
         supBeginTrans()

         ' The transaction follows the same pattern as Exclui: a False result rolls back and
         ' exits, and an exception rolls back and is rethrown.
         Try
            If Not supCreateRecordset(strSQL,
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.snpTipoExecute,
                                      glbPlataforma) Then
               supRollback()
               Exit Sub
            End If

            supCommitTrans()

         Catch excecao As Exception
            supRollback()
            Throw
         End Try
         supLimpaForm(Form)
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub sbbButtonBar_Limpa()
      Try
         ' Limpa_Form unlocks the code field and sequencia then fills it with the next free code,
         ' so the user starts a new record.
         Limpa_Form()
         sequencia()
         supVoltaCampo(mskcd)
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub cmdPrimeiro_Click()
      Try
         Dim lngFuncao As Integer
         Dim snpDados As DAORecordset

         If Form.ActiveControl6 IsNot cmdPrimeiro Then
            Exit Sub
         End If

         cmdPrimeiro.Enabled = False

         ' Ascending order with TOP 1 returns the lowest code. If the table is empty, the button
         ' is re-enabled and nothing is loaded.
         lngFuncao = supCreateRecordset("SELECT TOP 1 * " &
                                        "FROM SigfisTipoCargo" &
                                        " ORDER BY cdTipoCargoTC",
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.snpTipoBackward,
                                        glbPlataforma,
                                        snpDados)

         If Not lngFuncao Then
            Exit Sub
         End If

         Try
            If snpDados.EOF Then
               cmdPrimeiro.Enabled = True
               Exit Sub
            Else
               TestaLido(snpDados)
            End If

         Finally
            snpDados.Close()
         End Try

         sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
         sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
         sbbButtonBar.Buttons("Limpa").Enabled = True
         mskcd.Enabled = False
         supVoltaCampo(txtDs)
         cmdPrimeiro.Enabled = True

      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub cmdProximo_Click()
      Try
         Dim lngFuncao As Integer
         Dim snpDados As DAORecordset

         If Form.ActiveControl6 IsNot cmdProximo Then
            Exit Sub
         End If

         cmdProximo.Enabled = False

         ' Returns the smallest code greater than the current one. With 5 in the field, codes 5, 8
         ' and 12 stored give 8.
         lngFuncao = supCreateRecordset("SELECT TOP 1 * " &
                                        "FROM SigfisTipoCargo " &
                                        "WHERE cdTipoCargoTC > " & Val(mskcd.Text) &
                                        " ORDER BY cdTipoCargoTC ",
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.snpTipoBackward,
                                        glbPlataforma,
                                        snpDados)

         If Not lngFuncao Then
            Exit Sub
         End If

         Try
            ' Past the last row the screen is unchanged, and focus returns the same way as in
            ' cmdAnterior_Click.
            If snpDados.EOF Then
               cmdProximo.Enabled = True
               If mskcd.Enabled = True Then
                  supVoltaCampo(mskcd)
               Else
                  supVoltaCampo(txtDs)
               End If
               Exit Sub
            Else
               TestaLido(snpDados)
            End If

         Finally
            snpDados.Close()
         End Try

         sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
         sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
         sbbButtonBar.Buttons("Limpa").Enabled = True
         mskcd.Enabled = False
         supVoltaCampo(txtDs)
         cmdProximo.Enabled = True

      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub cmdUltimo_Click()
      Try
         Dim lngFuncao As Integer
         Dim snpDados As DAORecordset

         If Form.ActiveControl6 IsNot cmdUltimo Then
            Exit Sub
         End If

         cmdUltimo.Enabled = False

         ' Descending order with TOP 1 returns the highest code.
         lngFuncao = supCreateRecordset("SELECT TOP 1 * " &
                                        "FROM SigfisTipoCargo " &
                                        "ORDER BY cdTipoCargoTC DESC",
                                        0,
                                        glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.snpTipoBackward,
                                        glbPlataforma,
                                        snpDados)

         If Not lngFuncao Then
            Exit Sub
         End If

         Try
            If snpDados.EOF Then
               cmdUltimo.Enabled = True
               Exit Sub
            Else
               TestaLido(snpDados)
            End If

         Finally
            snpDados.Close()
         End Try

         sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
         sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
         sbbButtonBar.Buttons("Limpa").Enabled = True
         mskcd.Enabled = False
         supVoltaCampo(txtDs)
         cmdUltimo.Enabled = True

      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub Form_Load()
      Try
         ajustaPropriedadesPadrao(Form)
         ' Form_Load sets the flag before the first paint can run. The fields are cleared and a
         ' new code is proposed right away.
         glfPrimeiraVez = True
         Limpa_Form()
         sequencia()
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub Form_Paint()
      Try
         If glfPrimeiraVez Then
            glfPrimeiraVez = False

            supLimpaForm(Form)
         End If
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Looks up the typed code and is called from mskcd_Leave and after a lookup choice. Save is
   ''' enabled before the read and the code field is locked, so an unknown code becomes a new record
   ''' typed into the description.
   ''' </summary>
   Private Sub Leitura()
      Dim lngFuncao As Integer
      Dim snpDados As DAORecordset
      Dim strSQL As String

      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

      mskcd.Enabled = False
      ' The description is cleared before the query, so a code with no stored row leaves it empty.
      txtDs.Clear

      strSQL = "SELECT * FROM SigfisTipoCargo where cdTipoCargoTC = " & Val(mskcd.Text)
      lngFuncao = supCreateRecordset(strSQL,
                                     0,
                                     glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC,
                                     TipoRecordset.snpTipoBackward,
                                     glbPlataforma,
                                     snpDados)

      If Not lngFuncao Then
         Exit Sub
      End If
      Try
         ' No row found: Exclui keeps its previous state and focus does not move to the
         ' description.
         If snpDados.EOF Then
            Exit Sub
         Else
            TestaLido(snpDados)
         End If
      Finally
         snpDados.Close()
      End Try

      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
      supVoltaCampo(txtDs)

      ' Lets pending UI messages run after the row is shown.
      VB6Methods.DoEvents6()
   End Sub

   Private Sub Limpa_Form()
      Try
         mskcd.Clear
         txtDs.Clear

         mskcd.Enabled = True
         ' Save and delete start disabled after clearing. They are enabled again only by a row
         ' load or by Leitura.
         sbbButtonBar.Buttons("Grava").Enabled = False
         sbbButtonBar.Buttons("Exclui").Enabled = False
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub mskcd_Leave()
      Try
         ' A failed supValidaCampo ends the handler without moving focus. An empty code sends
         ' focus back to the field, and only a filled code reaches Leitura.
         If Not supValidaCampo(mskcd) Then
            Exit Sub
         End If

         If Not supCampoPreenchido(mskcd) Then
            supVoltaCampo(mskcd)
            Exit Sub
         End If

         Leitura()
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Private Sub sequencia()
      Dim lngFuncao As Integer
      Dim snpDados As DAORecordset

      ' MAX gives Null on an empty table, which becomes 1. Otherwise the proposal is the maximum
      ' plus one, so 41 stored gives 42. A freed code below the maximum is not reused.
      lngFuncao = supCreateRecordset("SELECT MAX(cdTipoCargoTC) AS Ultimo FROM SigfisTipoCargo ",
                                     0,
                                     glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC,
                                     TipoRecordset.snpTipoBackward,
                                     glbPlataforma,
                                     snpDados)

      If Not lngFuncao Then
         Exit Sub
      End If

      Try
         If Not IsNull(snpDados("Ultimo").Value) Then
            mskcd.Text = snpDados("Ultimo").Value + 1
         Else
            mskcd.Text = "1"
         End If

      Finally
         snpDados.Close()
      End Try
   End Sub

   ''' <summary>
   ''' Copies a fetched row into both fields and is used by every navigation button and by Leitura.
   ''' A Null or blank description empties txtDs instead of being assigned.
   ''' </summary>
   Private Sub TestaLido(ByVal snpDados As DAORecordset)
      mskcd.Text = snpDados("cdTipoCargoTC").Value
      If IsNullOrSpace(snpDados("dsTipoCargoTC").Value) Then
         txtDs.Clear()
      Else
         txtDs.Text = snpDados("dsTipoCargoTC").Value
      End If
   End Sub

   Public Sub txtDs_Leave()
      Try
         ' The result of the validation is discarded, so leaving the description field never
         ' blocks or moves focus.
         Call supValidaCampo(txtDs)
      Catch excecao As Exception
         supTrataErro(Err(), Nothing)
      End Try
   End Sub

   Public Sub New(ByVal parForm As ISUForm)
      ' The form passed here becomes the base class's Form, which every handler uses for the
      ' active-control checks, permissions and clearing.
      MyBase.New(parForm)
   End Sub
End Class
