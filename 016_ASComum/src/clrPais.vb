' Drives a country (Pais) maintenance form, loading, inserting, updating and deleting rows of the
' Pais table. Leaving the code field looks the code up and turns on Grava, plus Exclui when a row
' exists. That Exclui flag then tells Grava whether to UPDATE or INSERT. Limpa resets the buttons
' and proposes the lowest free code. Writes and their log entry share one transaction built in the
' global glbSQL. On the first Paint after Form_Load, the form is cleared once.
Imports SULibrary

<SULibrary.SUControladorWeb("Pais")>
Public Class clrPais
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Form_Load sets this to True (-1 as a Short), and the first Form_Paint sets it back to zero, so
  ''' the initial supLimpaForm runs only once.
  ''' </summary>
  Dim locPrimeiraVez As Short

  Public Sub New(ByVal parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

  Public Property txtsgPais As SUControls.ISUMask
  Public Property txtnmPais As SUControls.ISUMask
  Public Property mskcdPais As SUControls.ISUMask
  Public Property sbbButtonBar As SUControls.ISUButtonBar

  ' 11760 - Escolher código no CEP por cidade
  Public Sub mskcdPais_ButtonClick()

    Try

      ' When a row is chosen in the lookup, glbItemSelect is non-empty and the code is read back
      ' through supRetiraRetorno; otherwise the field is left alone.
      Call funConsultaTabela(10, "", False)

      If glbItemSelect <> vbNullString Then
        ' The TAB keystroke sent next moves focus off the field, so mskcdPais_Leave runs and loads
        ' the chosen country.
        mskcdPais.Text = supRetiraRetorno()

        ' 11760 - Escolher código no CEP por cidade
        SendKeys("{TAB}", False)

      End If

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  Public Sub sbbButtonBar_Exclui()

    Dim objRecordset As VBLibrary.DAORecordset

    On Error GoTo GrvDad_Err

    ' Verifica se o Form está em estado de exclusão.
    If Not supPermiteExclusao(Me.Form, False, True) Then Exit Sub

    ' A country still referenced by any UNIDADEFEDERACAO row cannot be deleted. Val turns
    ' non-numeric text into 0.
    glbSQL = "SELECT * FROM UNIDADEFEDERACAO WHERE cdPais = " & Val(mskcdPais.Text)
    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, objRecordset) Then
      supRollback()
    Else
      If Not objRecordset.EOF Then
        clsMsg.Exclamacao("Não é possível excluir este registro." & vbNewLine & "Existem estados cadastrados para este País.")
        ' The code field is unlocked and refocused so the user can choose another country after
        ' the refusal.
        mskcdPais.Enabled = True
        supVoltaCampo(mskcdPais)
        objRecordset.Close()
        Exit Sub
      End If
      objRecordset.Close()

      If supConfirmaExclusao() Then

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass 'HourGlass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        ' From here on, errors go to GrvTra_Err, which handles failures inside the transaction
        ' instead of just showing a message.
        On Error GoTo GrvTra_Err

        Call supBeginTrans()

        ' The log entry is written inside the same transaction before the DELETE, so a failed
        ' delete rolls the log entry back too.
        If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC PAIS-cdPais:" & mskcdPais.Text & "; nmPais:" & txtnmPais.Text & "; sgPais:" & txtsgPais.Text) Then
          Call supRollback()
        Else
          glbSQL = "DELETE FROM Pais WHERE cdPais = " & Val(mskcdPais.Text)
          If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
            supRollback()
          Else
            Call supCommitTrans()
          End If
        End If

      Else

        Exit Sub

      End If
    End If

    ' Garante que os dados foram excluídos limpando o form.

    Call supLimpaForm(Me.Form)
    Exit Sub

GrvTra_Err:
    ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears
    ' the form and exits, and any other value exits as is.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        ' Finalização com erro.

        Call supLimpaForm(Me.Form)
        Exit Sub
      Case Else
        Exit Sub
    End Select

GrvDad_Err:
    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

  End Sub


  Public Sub sbbButtonBar_Grava()

    On Error GoTo GrvDad_Err

    ' Verifica permissão para gravação de dados.
    If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

    If Not supCampoPreenchido(txtnmPais) Then Exit Sub
    If Not supCampoPreenchido(txtsgPais) Then Exit Sub

    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass 'HourGlass

    Using queQuery As New clsQuery("", Nothing)
      ' The name check skips the current code, so saving an existing country under its own name
      ' passes. Single quotes are doubled for the literal.
      queQuery.Append("SELECT * FROM Pais WHERE nmPais = '{0}' AND cdPais <> {1}", txtnmPais.Text.Replace("'", "''"), Val(mskcdPais.Text))
      queQuery.Open("", -1)

      If queQuery.HasRecords Then
        ' The message shows the code of the row that already uses this name.
        Call supSMsgBox("Já existe o País cadastro com essa nome, código " & queQuery("cdPais").AsString & ".", vbExclamation)
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault  'Default
        Exit Sub
      End If

    End Using

    ' Verifica antes de gravar se o usuário tem permissão de "Inclusão" ou "Alteração".

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

    ' Errors raised while building or running the write statement, including the CShort conversion
    ' below, now go to GrvTra_Err.
    On Error GoTo GrvTra_Err

    Call supBeginTrans()

    ' Exclui is enabled only when mskcdPais_Leave found the code in Pais, and Limpa turns it off,
    ' so its state picks UPDATE over INSERT.
    If sbbButtonBar.Buttons.Item("Exclui").Enabled = True Then

      glbSQL = "UPDATE Pais SET "
      glbSQL = glbSQL & "nmPais = """ & supDuplicaAspas(txtnmPais.Text) & """"
      ' A space is appended to sgPais, and dsNacionalidade is always stored as a single space on
      ' both paths.
      glbSQL = glbSQL & ", sgPais = """ & supDuplicaAspas(txtsgPais.Text & " ") & """"
      glbSQL = glbSQL & ", dsNacionalidade = """ & supDuplicaAspas(" ") & """"
      glbSQL = glbSQL & " WHERE "
      glbSQL = glbSQL & "cdPais = " & Val(mskcdPais.Text)

    Else

      glbSQL = "INSERT INTO Pais ("

      glbSQL = glbSQL & "cdPais, "
      glbSQL = glbSQL & "nmPais, "
      glbSQL = glbSQL & "sgPais, "
      glbSQL = glbSQL & "dsNacionalidade) "

      glbSQL = glbSQL & "VALUES ("

      ' CShort raises an error for text that is not a number or is outside the Short range, for
      ' example 40000. That error goes to GrvTra_Err.
      glbSQL = glbSQL & CShort(mskcdPais.Text)
      glbSQL = glbSQL & ", """ & supDuplicaAspas(txtnmPais.Text) & """"
      glbSQL = glbSQL & ", """ & supDuplicaAspas(txtsgPais.Text & " ") & """"
      glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"

      glbSQL = glbSQL & ")"

    End If

    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
      supRollback()
    Else

      ' The log is written only after the statement succeeds. If the log fails, the insert or
      ' update is rolled back with it.
      If Not supLogAtualizacao(sbbButtonBar.Menu, _
         If(sbbButtonBar.Buttons.Item("Exclui").Enabled = True, "ALT", "INC") & " PAIS-cdPais:" & mskcdPais.Text & "; nmPais:" & txtnmPais.Text & "; sgPais:" & txtsgPais.Text) Then
        supRollback()
      Else
        Call supCommitTrans()
      End If
    End If

    ' Garante que os dados foram gravados limpando o form.

    Call supLimpaForm(Me.Form)
    Exit Sub

GrvTra_Err:
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        ' Finalização com erro.

        Call supLimpaForm(Me.Form)
        Exit Sub
      Case Else
        Exit Sub
    End Select

GrvDad_Err:
    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    Exit Sub

  End Sub

  Public Sub sbbButtonBar_Limpa()

    Try
      ' Both actions stay disabled until a code is entered and mskcdPais_Leave runs again.
      sbbButtonBar.Buttons.Item("Grava").Enabled = False
      sbbButtonBar.Buttons.Item("Exclui").Enabled = False
      mskcdPais.Enabled = True
      ' Suggests the lowest unused code. With codes 1, 2 and 4 stored, it proposes 3.
      Dim Pais As Short = funProximoPais()

      ' 10000 is the value funProximoPais returns when every code from 1 to 9999 is taken, so the
      ' field is left empty.
      If Pais = 10000 Then
        Call supSMsgBox("Existe um código cadastrado de número 9999. Um próximo código excede os limites de cadastramento.", vbExclamation)
        mskcdPais.Clear()
      Else
        mskcdPais.Text = Pais
      End If

      txtnmPais.Clear()
      txtsgPais.Clear()
      supVoltaCampo(mskcdPais)

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  Public Sub Form_Load()

    Try
      ' Carrega variaveis gerais para o form
      locPrimeiraVez = True

      ' Inicializa Controles do Form
      Call subInicializaForm(Me.Form)

    Catch Ex As Exception
      Call ExibeException(Nothing)

    End Try

  End Sub

  Public Sub Form_Paint()

    Try
      ' Paint can fire many times, so the flag limits the clear to the first one.
      If locPrimeiraVez Then
        locPrimeiraVez = False
        Call supLimpaForm(Me.Form)
      End If

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  Public Sub mskcdPais_Leave()

    Try
      If Not _
         supValidaCampo(mskcdPais) Then Exit Sub

      If Not supCampoPreenchido(mskcdPais) Then Exit Sub

      ' The code is locked once accepted. Limpa and the refused delete are the only places that
      ' unlock it.
      mskcdPais.Enabled = False

      Using queQuery As New clsQuery("", Nothing)
        queQuery.Append("SELECT * FROM Pais WHERE cdPais = {0}", Val(mskcdPais.Text))
        queQuery.Open("", -1)

        ' Grava is enabled whether or not the row exists. For a new code, the name fields keep
        ' whatever was typed.
        sbbButtonBar.Buttons.Item("Grava").Enabled = True

        If queQuery.HasRecords Then
          sbbButtonBar.Buttons.Item("Exclui").Enabled = True

          txtnmPais.Text = queQuery("nmPais").AsString
          txtsgPais.Text = queQuery("sgPais").AsString

        End If

      End Using

    Catch ex As Exception
      Call ExibeException(Nothing)

    End Try

  End Sub

  Private Sub subProximoNumero()

    Dim rsRecordset As VBLibrary.DAORecordset

    Try

      ' Proposes MAX(cdPais)+1. With a highest code of 7 it gives 8, and with an empty table MAX
      ' is null, so it gives 1.
      glbSQL = "SELECT MAX(cdPais) AS PROXIMO FROM Pais"

      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsRecordset) Then
        Exit Sub
      Else
        If Not IsNull(rsRecordset("Proximo").Value) Then
          mskcdPais.Text = Val(rsRecordset("Proximo").Value) + 1
        Else
          mskcdPais.Text = "1"
        End If
        rsRecordset.Close()
      End If

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  Public Sub txtnmPais_Leave()

    Try
      ' This only validates and checks that the name is filled; the name is not checked for
      ' duplicates until Grava.
      If Not _
         supValidaCampo(txtnmPais) Then Exit Sub

      If Not supCampoPreenchido(txtnmPais) Then Exit Sub

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  Public Sub txtsgPais_Leave()

    Try
      ' Same validation for the abbreviation as for the name.
      If Not _
         supValidaCampo(txtsgPais) Then Exit Sub

      If Not supCampoPreenchido(txtsgPais) Then Exit Sub

    Catch ex As Exception
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

  End Sub

  Private Function funProximoPais() As Short
    ' One query per candidate, in ascending order, so gaps left by deletions are reused first.
    ' This can take up to 9999 queries.
    For i As Short = 1 To 9999
      Using queQuery As New clsQuery("", Nothing)
        queQuery.Append("SELECT cdPais AS PROXIMO FROM Pais WHERE cdPais = {0}", i)
        queQuery.Open("", -1)

        'Se não existir
        If Not queQuery.HasRecords Then
          Return i
        End If

      End Using
    Next

    ' This sentinel is one past the highest code allowed, and sbbButtonBar_Limpa checks for it.
    Return 10000
  End Function

End Class
