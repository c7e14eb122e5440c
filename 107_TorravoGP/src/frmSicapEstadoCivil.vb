' Maintains the SicapEstadoCivil table: each row pairs a numeric code, typed in mskcd, with a
' description, typed in txtDs. Records reach the form in three ways: the first, previous, next and
' last buttons; the lookup button on the code field; or leaving the code field. All three copy a
' row into the snpWk recordset, and TestaLido then fills the fields from it. Grava inserts or
' updates the row for the current code, Exclui deletes it, and Limpa clears the form and proposes
' the next free code. Queries go through SULibrary helpers that share global state, such as glbSQL
' and glbSnapShot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Events
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary

Partial Friend Class frmSicapEstadoCivil
	Inherits Torravo.GP.frmBase
	
	''' <summary>
	''' Both are Short fields used as flags: True is stored as -1 and False as 0. locPrimeiraVez
	''' makes Form_Paint clear the form only once, and locTopicoExiste records whether TestaLido has
	''' loaded a row.
	''' </summary>
	Dim locPrimeiraVez, locTopicoExiste As Short
	Dim x As Short
  ''' <summary>
  ''' Working recordset, filled either by cloning glbSnapShot in the navigation handlers or directly
  ''' by supCreateRecordset in Leitura. It is closed again right after TestaLido reads it.
  ''' </summary>
  Private snpWk As DAORecordset


  Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

    Try

      ' Proceeds only when the button really holds focus, so a Click event raised while focus is
      ' elsewhere does nothing.
      If GetFocus() <> cmdAnterior.hWnd Then
        Exit Sub
      End If


      ' Disabled while the query runs so it cannot be clicked again; 11 is the hourglass pointer.
      cmdAnterior.Enabled = False
      Screen6.MousePointer = 11

      'Se gravado entao vai para o anterior
      '
      glbSQL = "SELECT * FROM SicapEstadoCivil WHERE cdEstadoCivil in"
      ' The subquery finds the largest code below the current one. With code 5 shown and codes 1,
      ' 3 and 7 stored, it returns 3. An empty field gives Val 0, so no row matches and the EOF
      ' branch runs.
      glbSQL = glbSQL & " (SELECT max(cdEstadoCivil) FROM SicapEstadoCivil WHERE cdEstadoCivil < " & CStr(CInt(Val(mskcd.Text))) & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma) Then
        Screen6.MousePointer = 0
        Exit Sub
      End If

      If glbSnapShot.EOF() Then
        glbSnapShot.Close()
        Screen6.MousePointer = 0
        cmdAnterior.Enabled = True
        If mskcd.Enabled Then supVoltaCampo(mskcd) Else supVoltaCampo(txtDs)
        Exit Sub
      End If

      'Preenche o snapshot
      snpWk = glbSnapShot.Clone()
      glbSnapShot.Close()


      'Testa se o ultimo eh o atual
      TestaLido()

      'Permite a gravação
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Limpa") = True

      ' Once a stored row is shown, the code is locked so that only the description can be edited.
      mskcd.Enabled = False
      supVoltaCampo(txtDs)
      cmdAnterior.Enabled = True

      snpWk.Close()
      locTopicoExiste = 0
      Screen6.MousePointer = 0


    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown


  End Sub

  Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick

    Try

      ' The values below are handed through globals to supConsultaTabela, which shows the lookup
      ' grid and puts the chosen code in glbItemSelect.
      DoEvents6()
      Screen6.MousePointer = 11

      glbTituloConsulta = "Estado Civil"

      glbNomeTabela = "SicapEstadoCivil"

      glbCampo = "[cdEstadoCivil][dsEstadoCivil]"

      glbTamanhoColunas = "7 120"

      glbNomeColunas = "[Código] [Descrição]"

      glbRetorno = "cdEstadoCivil"

      glbSQL = "SELECT * FROM SicapEstadoCivil"
      glbSQL = glbSQL & " ORDER BY cdEstadoCivil"

      ' Platform 1 identifies the database by its DAO name; any other platform identifies it by
      ' the ODBC connect string.
      If glbPlataforma = 1 Then
        glbConnect = ""
        glbNomeDatabase = glbDataBaseEmpresa.Name
      Else
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
      End If

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then

        mskcd.Text = CStr(glbItemSelect)

        Leitura()

      Else

        supVoltaCampo(mskcd)

      End If

      Screen6.MousePointer = 0


    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub


  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

    Dim locParamGONumero As String

    locParamGONumero = ""

    ' The confirmation text is set only for a positive code, so an empty or zero code shows a
    ' message with no text.
    If Val(mskcd.Text) > 0 Then

      locParamGONumero = "M0002 - Confirma a exclusão?"
    End If

    'Testa se deve gravar
    If supFMsgBox(locParamGONumero, vbQuestion + vbYesNo, 0) = vbYes Then

      ' From here on, errors jump to Exclui_Err instead of raising.
      On Error GoTo Exclui_Err

      'Verifica se existe autorizacao
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
        Screen6.MousePointer = 0
        Exit Sub
      End If

      supBeginTrans()

      glbSQL = "DELETE FROM  SicapEstadoCivil"

      glbSQL = glbSQL & " WHERE cdEstadoCivil = " & Val(mskcd.Text)

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpSnapShot, glbPlataforma) Then

        supRollback()
        GoTo Exclui_Err
      End If

      supCommitTrans()

      supLimpaForm(Me)

      Exit Sub
    Else

      Exit Sub
    End If

Exclui_Err:

    Screen6.MousePointer = 0

    ' supVerificaErro decides: 1 retries the failing statement with Resume, 2 falls through to
    ' clear the form, and any other value leaves the form unchanged.
    Select Case supVerificaErro(Err)
      Case 1

        Resume

      Case 2

      Case Else

        Exit Sub
    End Select

    supLimpaForm(Me)

  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

    If supPermiteGravacao(Me, False, True) = False Then
      Exit Sub
    End If

    If supCampoPreenchido(mskcd) = False Then
      Exit Sub
    End If

    If supCampoPreenchido(txtDs) = False Then
      Exit Sub
    End If


    Screen6.MousePointer = 11

    On Error GoTo Grava_Err

    'Verifica se existe autorizacao
    If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
      Screen6.MousePointer = 0
      Exit Sub
    End If


    ' Saving continues only on platform 1; on any other platform the handler returns without
    ' writing.
    If glbPlataforma = 1 Then
    Else
      Screen6.MousePointer = 0
      Exit Sub
    End If

    supBeginTrans()

    ' Checks whether the code already exists, which decides between INSERT and UPDATE.
    glbSQL = "SELECT TOP 1 * FROM SicapEstadoCivil "

    glbSQL = glbSQL & " where   cdEstadoCivil = " & Val(mskcd.Text)

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma, snpWork) Then
      Screen6.MousePointer = 0
      Exit Sub
    End If

    If snpWork.EOF Then

      glbSQL = "INSERT INTO SicapEstadoCivil ("

      glbSQL = glbSQL & "cdEstadoCivil, "
      glbSQL = glbSQL & "dsEstadoCivil) VALUES ("

      glbSQL = glbSQL & Val(mskcd.Text) & ", "

      ' The description is placed inside double quotes after it passes through supDuplicaAspas.
      glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"

    Else

      glbSQL = "UPDATE SicapEstadoCivil SET "

      glbSQL = glbSQL & "dsEstadoCivil = """ & supDuplicaAspas(txtDs.Text) & """"

      glbSQL = glbSQL & "WHERE cdEstadoCivil = " & Val(mskcd.Text)

    End If

    ' The lookup recordset is closed before the write statement runs in the same transaction.
    snpWork.Close()

    ' The transaction commits if the statement succeeds and rolls back if not; the form is cleared
    ' in both cases.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpSnapShot, glbPlataforma) Then
      supRollback()
    Else
      supCommitTrans()
    End If

    supLimpaForm(Me)

    Exit Sub

Grava_Err:

    Screen6.MousePointer = 0

    Select Case supVerificaErro(Err)

      Case 1

        Resume

      Case 2

        supLimpaForm(Me)

    End Select

  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    Try

      Limpa_form()

      ' After clearing, a new code is suggested, one above the highest stored code.
      sequencia()

      supVoltaCampo(mskcd)

      MousePointer = 0

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click

    Try

      If GetFocus() <> cmdPrimeiro.hWnd Then
        Exit Sub
      End If

      cmdPrimeiro.Enabled = False

      Screen6.MousePointer = 11

      'busca o primeiro registro
      glbSQL = "SELECT TOP 1 * FROM SicapEstadoCivil ORDER BY cdEstadoCivil"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma) Then

        Screen6.MousePointer = 0
        Exit Sub
      End If

      If glbSnapShot.EOF() Then
        glbSnapShot.Close()
        Screen6.MousePointer = 0
        cmdPrimeiro.Enabled = True
        Exit Sub
      End If

      'Preenche o snapshot
      snpWk = glbSnapShot.Clone()
      glbSnapShot.Close()


      'Testa se o ultimo eh o atual
      TestaLido()


      'Permite a gravação
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Limpa") = True

      mskcd.Enabled = False
      supVoltaCampo(txtDs)
      cmdPrimeiro.Enabled = True
      Screen6.MousePointer = 0

      locTopicoExiste = 0
      snpWk.Close()

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

  End Sub

  Private Sub cmdProximo_Click() Handles cmdProximo.Click

    Try

      If GetFocus() <> cmdProximo.hWnd Then
        Exit Sub
      End If

      cmdProximo.Enabled = False

      Screen6.MousePointer = 11

      'busca o próximo registro
      glbSQL = "SELECT TOP 1 * FROM SicapEstadoCivil WHERE " & "cdEstadoCivil > " & CStr(CInt(Val(mskcd.Text))) & " ORDER BY cdEstadoCivil "

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma) Then
        Screen6.MousePointer = 0
        Exit Sub
      End If

      If glbSnapShot.EOF() Then
        glbSnapShot.Close()
        Screen6.MousePointer = 0
        cmdProximo.Enabled = True
        If mskcd.Enabled Then supVoltaCampo(mskcd) Else supVoltaCampo(txtDs)
        Exit Sub
      End If

      'Preenche o snapshot
      snpWk = glbSnapShot.Clone()
      glbSnapShot.Close()

      'Testa se o ultimo eh o atual
      TestaLido()

      'Permite a gravação
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Limpa") = True

      mskcd.Enabled = False
      supVoltaCampo(txtDs)
      cmdProximo.Enabled = True
      snpWk.Close()
      locTopicoExiste = 0
      Screen6.MousePointer = 0

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

  End Sub

  Private Sub cmdUltimo_Click() Handles cmdUltimo.Click

    Try

      If GetFocus() <> cmdUltimo.hWnd Then
        Exit Sub
      End If

      cmdUltimo.Enabled = False
      Screen6.MousePointer = 11

      'busca o último registro
      glbSQL = "SELECT TOP 1 * FROM SicapEstadoCivil ORDER BY cdEstadoCivil DESC"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma) Then

        Screen6.MousePointer = 0
        Exit Sub
      End If

      If glbSnapShot.EOF() Then
        glbSnapShot.Close()
        Screen6.MousePointer = 0
        cmdUltimo.Enabled = True
        Exit Sub
      End If

      'Preenche o snapshot
      snpWk = glbSnapShot.Clone()
      glbSnapShot.Close()


      'Testa se o ultimo eh o atual
      TestaLido()

      'Permite a gravação
      sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

      sbbButtonBar.ButtonEnabled("Limpa") = True

      mskcd.Enabled = False
      supVoltaCampo(txtDs)
      cmdUltimo.Enabled = True

      snpWk.Close()
      locTopicoExiste = 0
      Screen6.MousePointer = 0

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

  End Sub

  Private Sub Form_Load()

    Try

      ajustaPropriedadesPadrao(Me)

      ' Form_Paint checks this flag so that supLimpaForm runs on the first paint only.
      locPrimeiraVez = True
      Limpa_form()
      sequencia()
      Screen6.MousePointer = 0


    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub Form_Paint()

    Try

      If locPrimeiraVez = True Then
        locPrimeiraVez = False
        supLimpaForm(Me)
      End If

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short)

    On Error GoTo Form_Unload_Err

    Exit Sub

Form_Unload_Err:
    Resume Next

  End Sub

  ''' <summary>
  ''' Reads the row for the typed code. If the row is missing, the code stays locked, the
  ''' description stays empty and Grava stays enabled, so that saving will insert a new record.
  ''' </summary>
  Private Sub Leitura()

    'Permite a gravação
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

    ' The code is locked before the read, so it stays locked even when no row is found.
    mskcd.Enabled = False

    txtDs.Text = ""

    glbSQL = "SELECT * FROM SicapEstadoCivil where cdEstadoCivil = " & Val(mskcd.Text)

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma, snpWk) Then
      Screen6.MousePointer = 0
      Exit Sub
    End If

    If snpWk.EOF Then
      locTopicoExiste = 0
      snpWk.Close()
      Exit Sub
    End If


    TestaLido()

    snpWk.Close()

    'Permite exclusao
    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)


    supVoltaCampo(txtDs)

    DoEvents6()

  End Sub

  Private Sub Limpa_form()

    Try

      mskcd.Text = ""
      txtDs.Text = ""
      mskcd.Enabled = True

      'Permite a gravação
      sbbButtonBar.ButtonEnabled("Grava") = False
      sbbButtonBar.ButtonEnabled("Exclui") = False


    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown

    Try

      Select Case KeyCode

        Case 115
      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcd_Leave() Handles mskcd.Leave

    Try

      If supValidaCampo(mskcd) = False Then
        Exit Sub
      End If

      If supCampoPreenchido(mskcd) = False Then
        supVoltaCampo(mskcd)
        Exit Sub
      End If

      locTopicoExiste = 0

      'verifica se a Parte ja esta cadastrada
      Leitura()
      Exit Sub


    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Writes MAX(cdEstadoCivil) + 1 into the code field; for example, a highest code of 7 gives 8.
  ''' An empty table makes MAX return Null, and the field is then set to 1.
  ''' </summary>
  Private Sub sequencia()


    glbSQL = "SELECT MAX(cdEstadoCivil) as Ultimo FROM SicapEstadoCivil "
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDynaset, glbPlataforma) Then
      Screen6.MousePointer = 0
      Exit Sub
    End If


    If IsNull(glbSnapShot("Ultimo").Value) = False Then
      mskcd.Text = glbSnapShot("Ultimo").Value + 1
    Else
      mskcd.Text = "1"
    End If

    glbSnapShot.Close()

  End Sub

  ''' <summary>
  ''' Expects snpWk to be open and on a row; callers check EOF first and close snpWk afterwards.
  ''' </summary>
  Private Sub TestaLido()

    'Contem dados a serem mostrados.
    mskcd.Text = snpWk("cdEstadoCivil").Value

    ' A Null or blank description is shown as an empty text box.
    If IsNullOrSpace(snpWk("DSEstadoCivil").Value) Then
      txtDs.Text = ""
    Else
      txtDs.Text = snpWk("DSEstadoCivil").Value
    End If

    locTopicoExiste = True

  End Sub

  Private Sub txtDs_Leave() Handles txtDs.Leave

    Try

      supValidaCampo(txtDs)

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    lbldsTopico = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
    MyBase.ObjectIsInitializing = False
  End Sub
End Class
