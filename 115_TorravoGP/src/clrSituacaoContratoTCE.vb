' Maintains the SigfisSituacaoContratoTCE table through one screen with a code field, a
' description field, a button bar and four navigation buttons. The text in mskCodigo is the key
' for every query. Reads, navigation, saving and deletion all build SQL from it. TestaLido is the
' single point where a recordset row is copied into the two fields, after which each caller
' adjusts the button bar and focus. When the code field is disabled, a code has been read and is
' being edited, so Limpa must run before another code can be typed. Form_Load and the first
' Form_Paint both reset the screen.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clrSituacaoContratoTCE
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Set in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs only on that first
  ''' paint. It is declared Short but assigned True, which VB stores as -1, and the If treats any
  ''' nonzero value as true.
  ''' </summary>
  Private glfPrimeiraVez As Short

  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

  Public WithEvents cmdAnterior As SUControls.ISUCommandButton
  Public Sub cmdAnterior_Click()
    Try
      If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub 'Botão pressionado via Shift+Tab
      ' The button is disabled while its query runs and re-enabled at the end, so a repeated click
      ' cannot start a second navigation.
      cmdAnterior.Enabled = False

      Dim rs As VBLibrary.DAORecordset = Nothing
      ' The subquery picks the greatest code strictly below the current one. For example, with
      ' codes 01, 02 and 05 and 05 on screen, it returns 02. The text goes through supDuplicaAspas
      ' before being placed inside the double-quoted literal.
      If Not supCreateRecordset(String.Format("SELECT *
                FROM SigfisSituacaoContratoTCE
                WHERE cdSituacaoContratoTCE IN (
                		SELECT max(cdSituacaoContratoTCE)
                		FROM SigfisSituacaoContratoTCE
                		WHERE cdSituacaoContratoTCE < ""{0}"")", supDuplicaAspas(mskCodigo.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then
        Exit Sub
      End If
      Try
        ' There is no earlier record, so the screen keeps what it shows. Focus returns to the code
        ' if it is still editable, otherwise to the description.
        If rs.EOF Then
          cmdAnterior.Enabled = True
          If mskCodigo.Enabled Then supVoltaCampo(mskCodigo) Else supVoltaCampo(txtDs)
          Exit Sub
        End If
        ' Leitura dos campos
        TestaLido(rs)
      Finally
        rs.Close()
      End Try
      ' Exclui and Grava follow the form's permissions. The code is then locked, because saving
      ' and deleting use mskCodigo.Text as the key of the loaded record.
      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      sbbButtonBar.Buttons("Limpa").Enabled = True
      mskCodigo.Enabled = False
      supVoltaCampo(txtDs)
      cmdAnterior.Enabled = True
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public WithEvents mskCodigo As SUControls.ISUMask
  Public Sub mskCodigo_ButtonClick()
    Try
      DoEvents6()
      ' These globals are the parameters read by supConsultaTabela, so they must be set before the
      ' call. glbItemSelect carries back the chosen code, and an empty value means nothing was
      ' chosen.
      glbTituloConsulta = "Situação do Contrato TCE"
      glbNomeTabela = "SigfisSituacaoContratoTCE"
      glbCampo = "cdSituacaoContratoTCE dsSituacaoContratoTCE"
      glbNomeColunas = "[Código] [Descrição]"
      glbRetorno = "cdSituacaoContratoTCE"

      glbSQL = "SELECT * FROM SigfisSituacaoContratoTCE"
      glbSQL &= " ORDER BY cdSituacaoContratoTCE"

      glbNomeDatabase = ""
      ' The lookup runs against the same company ODBC connection used by the rest of this screen.
      glbConnect = glbDatabaseEmpresaODBC.Connect
      supConsultaTabela("", Nothing)
      If glbItemSelect <> "" Then
        ' The chosen code is written into the field and then read through Leitura, just as if it
        ' had been typed.
        mskCodigo.Text = glbItemSelect
        ' Executar leitura
        Leitura()
      Else
        supVoltaCampo(mskCodigo)
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public Sub sbbButtonBar_Exclui()
    Try
      ' The order is: a code must be present, then the user confirms, then authorisation is
      ' checked. Cancelling at any step leaves the database untouched.
      If mskCodigo.Text = "" Then Exit Sub
      If supFMsgBox("M0002 - Confirma a exclusão?", vbYesNo + vbQuestion, 0) = MsgBoxResult.No Then Exit Sub
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

      Dim strSQL As String
      ' Any row in SigfisSituacaoContratoDePara that points at this code blocks deletion, and the
      ' user is told why.
      strSQL = String.Format("SELECT * 
                FROM SigfisSituacaoContratoDePara 
                WHERE cdSituacaoContratoTCE = ""{0}""", supDuplicaAspas(mskCodigo.Text))
      Dim rs As VBLibrary.DAORecordset = Nothing
      If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then Exit Sub
      Try
        If Not rs.EOF Then
          supSMsgBox("Existe um registro 'De-Para' configurado para esta Situação de Contrato TCE. Não será permitida a exclusão!", vbExclamation)
          Exit Sub
        End If
      Finally
        rs.Close()
      End Try

      ' The delete runs inside a transaction through the snpDeleteSQL mode, which this class also
      ' uses for INSERT and UPDATE. A false return rolls back silently. An exception rolls back
      ' and is rethrown to the outer Catch for supTrataErro, so the form is cleared only after a
      ' commit.
      strSQL = String.Format("DELETE 
                FROM SigfisSituacaoContratoTCE 
                WHERE cdSituacaoContratoTCE = ""{0}""", supDuplicaAspas(mskCodigo.Text))
      ' Inicio da Transação.
      supBeginTrans()
      Try
        ' Execução da gravação.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDeleteSQL, glbPlataforma) Then
          ' Não obteve sucesso, cancele as alterações.
          supRollback()
          Exit Sub
        End If
        supCommitTrans()
      Catch ex As Exception
        supRollback()
        Throw
      End Try

      ' Limpa o Form
      supLimpaForm(Form)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public WithEvents txtDs As SUControls.ISUMask
  Public Sub sbbButtonBar_Grava()
    Dim blnEOF As Boolean

    Try
      ' The checks run in order, first write permission and then both fields filled, before
      ' authorisation is asked for.
      If Not supPermiteGravacao(Form, False, True) Then Exit Sub
      If Not supCampoPreenchido(mskCodigo) Then Exit Sub
      If Not supCampoPreenchido(txtDs) Then Exit Sub
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

      Dim rs As VBLibrary.DAORecordset = Nothing
      Dim strSQL As String
      strSQL = String.Format("SELECT TOP 1 * 
                FROM SigfisSituacaoContratoTCE 
                WHERE cdSituacaoContratoTCE = ""{0}""", supDuplicaAspas(mskCodigo.Text))
      If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then Exit Sub
      Try
        ' EOF is captured before the recordset is closed because the insert-or-update choice below
        ' depends on it.
        blnEOF = rs.EOF
      Finally
        rs.Close()
      End Try

      ' The code is never rewritten. For example, if 07 does not exist, the row (07, description)
      ' is inserted. If it exists, only dsSituacaoContratoTCE is updated for 07.
      If blnEOF Then
        'Incluir novo registro
        strSQL = "INSERT INTO SigfisSituacaoContratoTCE ("
        strSQL &= "cdSituacaoContratoTCE, "
        strSQL &= "dsSituacaoContratoTCE "
        strSQL &= ") VALUES ("

        strSQL &= """" & supDuplicaAspas(mskCodigo.Text) & """, "
        strSQL &= """" & supDuplicaAspas(txtDs.Text) & """)"
      Else
        'Alterar registro existente
        strSQL = "UPDATE SigfisSituacaoContratoTCE SET "
        strSQL &= "dsSituacaoContratoTCE = """ & supDuplicaAspas(txtDs.Text) & """"
        strSQL &= " WHERE cdSituacaoContratoTCE = """ & supDuplicaAspas(mskCodigo.Text) & """"
      End If
      ' Inicio da Transação.
      supBeginTrans()
      ' Same transaction pattern as deletion: rollback on a false result or an exception, and the
      ' form is cleared only after a commit.
      Try
        ' Execução da gravação.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDeleteSQL, glbPlataforma) Then
          ' Não obteve sucesso, cancele as alterações.
          supRollback()
          Exit Sub
        End If
        supCommitTrans()
      Catch ex As Exception
        supRollback()
        Throw
      End Try
      ' Limpa o Form
      supLimpaForm(Form)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub sbbButtonBar_Limpa()
    Try
      ' Re-enables the code field, which the read and navigation handlers lock.
      Limpa_Form()
      mskCodigo.Enabled = True
      supVoltaCampo(mskCodigo)
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
  Public Sub cmdPrimeiro_Click()
    Try
      If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub 'Botão pressionado via Shift+Tab
      cmdPrimeiro.Enabled = False

      Dim rs As VBLibrary.DAORecordset = Nothing
      ' Loads the lowest code. On an empty table only the button is re-enabled.
      If Not supCreateRecordset("SELECT TOP 1 * 
                FROM SigfisSituacaoContratoTCE 
                ORDER BY cdSituacaoContratoTCE", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then
        Exit Sub
      End If
      Try
        If rs.EOF Then
          cmdPrimeiro.Enabled = True
          Exit Sub
        End If
        TestaLido(rs)
      Finally
        rs.Close()
      End Try
      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      sbbButtonBar.Buttons("Limpa").Enabled = True
      supVoltaCampo(txtDs)
      cmdPrimeiro.Enabled = True
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public WithEvents cmdProximo As SUControls.ISUCommandButton
  Public Sub cmdProximo_Click()
    Try
      If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub 'Botão pressionado via Shift+Tab
      cmdProximo.Enabled = False

      Dim rs As VBLibrary.DAORecordset = Nothing
      ' This picks the smallest code strictly above the current one. With 01, 02 and 05 and 02 on
      ' screen, it loads 05.
      If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
                FROM SigfisSituacaoContratoTCE 
                WHERE cdSituacaoContratoTCE > ""{0}"" 
                ORDER BY cdSituacaoContratoTCE", supDuplicaAspas(mskCodigo.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then
        Exit Sub
      End If

      Try
        If rs.EOF Then
          cmdProximo.Enabled = True
          If mskCodigo.Enabled Then supVoltaCampo(mskCodigo) Else supVoltaCampo(txtDs)
          Exit Sub
        End If
        TestaLido(rs)
      Finally
        rs.Close()
      End Try
      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      sbbButtonBar.Buttons("Limpa").Enabled = True
      mskCodigo.Enabled = False
      supVoltaCampo(txtDs)
      cmdProximo.Enabled = True
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public WithEvents cmdUltimo As SUControls.ISUCommandButton
  Public Sub cmdUltimo_Click()
    Try
      If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub 'Botão pressionado via Shift+Tab
      cmdUltimo.Enabled = False

      Dim rs As VBLibrary.DAORecordset = Nothing
      ' Loads the highest code by descending order. On an empty table only the button is
      ' re-enabled.
      If Not supCreateRecordset("SELECT TOP 1 * 
                FROM SigfisSituacaoContratoTCE 
                ORDER BY cdSituacaoContratoTCE DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then
        Exit Sub
      End If
      Try
        If rs.EOF Then
          cmdUltimo.Enabled = True
          Exit Sub
        End If
        TestaLido(rs)
      Finally
        rs.Close()
      End Try
      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      sbbButtonBar.Buttons("Limpa").Enabled = True
      mskCodigo.Enabled = False
      supVoltaCampo(txtDs)
      cmdUltimo.Enabled = True
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub Form_Load()
    Try
      'FORM VISUAL BASIC 
      modGPLIB.ajustaPropriedadesPadrao(Form)

      'VARIÁVEIS DO TIPO Boolean
      glfPrimeiraVez = True

      'Limpa o Form
      Limpa_Form()
      Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub Form_Paint()
    Try
      ' Paint can fire many times, but the flag limits the library reset to the first one.
      If glfPrimeiraVez Then
        glfPrimeiraVez = False
        supLimpaForm(Form)
      End If
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  'LÊ BD PARA O FORM
  Private Sub Leitura()
    ' Grava is set and the code is locked before the query runs. If the code is not found, the
    ' method exits with an empty description and a locked code, and the following Grava then
    ' inserts it as a new record. Exclui is only re-evaluated when a row was found.
    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
    mskCodigo.Enabled = False
    txtDs.Clear()

    Dim rs As VBLibrary.DAORecordset = Nothing
    If Not supCreateRecordset(String.Format("SELECT * 
            FROM SigfisSituacaoContratoTCE 
            WHERE cdSituacaoContratoTCE = ""{0}""", supDuplicaAspas(mskCodigo.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpLeitura, glbPlataforma, rs) Then Exit Sub
    Try
      If rs.EOF Then Exit Sub
      TestaLido(rs)
    Finally
      rs.Close()
    End Try

    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
    supVoltaCampo(txtDs)
    DoEvents6()
  End Sub

  'LIMPA TODO O FORM
  Private Sub Limpa_Form()
    Try
      ' Both fields are emptied and Grava and Exclui are disabled until a code is read again.
      mskCodigo.Clear()
      txtDs.Clear()
      mskCodigo.Enabled = True
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  Public Sub mskCodigo_Leave()
    Try
      ' When focus leaves toward a navigation button, the read is skipped and the button's own
      ' handler loads the record instead.
      If Form.ActiveControl6 Is cmdPrimeiro Then Exit Sub 'Botão pressionado via Shift+Tab
      If Form.ActiveControl6 Is cmdUltimo Then Exit Sub 'Botão pressionado via Shift+Tab
      If Form.ActiveControl6 Is cmdAnterior Then Exit Sub 'Botão pressionado via Shift+Tab
      If Form.ActiveControl6 Is cmdProximo Then Exit Sub 'Botão pressionado via Shift+Tab

      ' An invalid or empty code keeps focus in the field, and only a filled, valid code triggers
      ' Leitura.
      If Not supValidaCampo(mskCodigo) Then Exit Sub
      If Not supCampoPreenchido(mskCodigo) Then
        supVoltaCampo(mskCodigo)
        Exit Sub
      End If

      Leitura()

    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

  ' TESTA O DADO LIDO (SE NULO COLOCA A CONSTANTE)
  Private Sub TestaLido(ByVal snpDados As VBLibrary.DAORecordset)
    ' The code is copied as is. A null or blank description clears the field instead of being
    ' assigned.
    mskCodigo.Text = snpDados("cdSituacaoContratoTCE").Value
    If IsNullOrSpace(snpDados("dsSituacaoContratoTCE").Value) Then
      txtDs.Clear()
    Else
      txtDs.Text = snpDados("dsSituacaoContratoTCE").Value
    End If
  End Sub

  Public Sub txtDs_Leave()
    Try
      ' Validates the description when focus leaves the field. Nothing else happens here, and the
      ' fill check is enforced again in Grava.
      If Not supValidaCampo(txtDs) Then Exit Sub
      If Not supCampoPreenchido(txtDs) Then Exit Sub
    Catch ex As Exception
      supTrataErro(Err(), Nothing)
    End Try
  End Sub

End Class
