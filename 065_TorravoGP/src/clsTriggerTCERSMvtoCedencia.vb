' Adds a frame holding a three-choice combo to a host form, and keeps an in-memory container with
' one record per grid row: registration, contract, start date, row number and the chosen option.
' Ler loads the stored option for one key from SELLEBEX_RESSARCIMENTO and seeds a container
' record. Critica, dispatched on the "Operação" field, keeps the container in step with grid
' edits. Gravar rewrites every stored row for the registration and contract from the container,
' and Excluir deletes them. Init must run first because it creates the combo and the container,
' and all queries share the glbSQL and glbSnapShot globals.
Option Strict Off
Option Explicit On
Imports GP.DAO
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clsTriggerTCERSMvtoCedencia
  Implements ITriggerTCE

  ''' <summary>
  ''' Fixed height reported to the host through HeightCamposTCE.
  ''' </summary>
  Const HEIGHT_CAMPOS_TCE As Short = 400

  ''' <summary>
  ''' Host form received in Init; its Controls6 collection creates and owns the added controls.
  ''' </summary>
  Private WithEvents FORM_ME As VB6Form

  Private WithEvents fraEntidade As VB6Frame

  Private WithEvents fraInfoTCERS As VB6Frame
  Private WithEvents lblRessarcimentoSELLEBEX As VB6Label
  Private WithEvents cboRessarcimentoSELLEBEX As VB6ComboBox
  ''' <summary>
  ''' Holds every field as a string; InRessarcimento stores the combo ListIndex as text: 0 "Não se
  ''' aplica", 1 "Sim", 2 "Não".
  ''' </summary>
  Dim locContainer As clsContainer

  Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
  End Sub

  Private Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

  End Sub

  ''' <summary>
  ''' Discarding every typed character means the value can only be changed by picking from the list.
  ''' </summary>
  Private Sub cboRessarcimentoSELLEBEX_KeyPress(ByRef KeyAscii As Short) Handles cboRessarcimentoSELLEBEX.KeyPress
    KeyAscii = 0
  End Sub

  ''' <summary>
  ''' Zeroing KeyCode also blocks navigation keys, so the selection cannot change from the keyboard.
  ''' </summary>
  Private Sub cboRessarcimentoSELLEBEX_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboRessarcimentoSELLEBEX.KeyDown
    KeyCode = 0
  End Sub


  ''' <summary>
  ''' supCampoPreenchido is called only when supValidaCampo returns True for the combo.
  ''' </summary>
  Private Sub cboRessarcimentoSELLEBEX_Leave() Handles cboRessarcimentoSELLEBEX.Leave

    If supValidaCampo(cboRessarcimentoSELLEBEX) Then
      supCampoPreenchido(cboRessarcimentoSELLEBEX)
    End If

  End Sub

  Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
    FORM_ME = parForm
    fraEntidade = FORM_ME.Controls6.Item("fraEntidade")

    ' The frame is created inside the existing fraEntidade frame, so Top and Left are relative to
    ' that frame.
    fraInfoTCERS = FORM_ME.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCERS", fraEntidade)
    With fraInfoTCERS
      .Visible = True
      .Enabled = True
      .Caption = "Informações para o TCE"
      .Top = 1500
      .Left = 4510
      .Width = 4500
      .Height = 850
      ' One less than the OK button's TabIndex, so tabbing reaches this frame just before OK.
      .TabIndex = FORM_ME.Controls6.Item("cmdOK").TabIndex - 1

    End With

    cboRessarcimentoSELLEBEX = FORM_ME.Controls6.Add("VB.ComboBox", "cboRessarcimentoSELLEBEX", fraInfoTCERS)
    With Me.cboRessarcimentoSELLEBEX
      .Appearance = VB6AppearanceConstants.cbFlat
      .Visible = True
      .Enabled = True
      .Top = 360
      .Left = 2150
      .Width = 2160
      ' Item positions must match the numbers stored in IN_RESSARCIMENTO, because Ler assigns the
      ' column straight to ListIndex and Gravar writes ListIndex back.
      .AddItem("Não se aplica", 0)
      .AddItem("Sim", 1)
      .AddItem("Não", 2)
    End With

    lblRessarcimentoSELLEBEX = FORM_ME.Controls6.Add("VB.Label", "lblRessarcimentoSELLEBEX", fraInfoTCERS)
    With lblRessarcimentoSELLEBEX
      .Visible = True
      .Caption = "Ressarcimento do Ônus:"
      .Alignment = VBRUN.AlignmentConstants.vbRightJustify
      .Top = 390
      .Left = 240
      .Width = 1815
      .Height = 255
    End With

    ' Fields must be declared here before Ler, Critica or Gravar call FieldByName on them.
    locContainer = New clsContainer

    With locContainer
      .AddField("cdMatricula", enuContainerDataType.dtString)
      .AddField("sqContrato", enuContainerDataType.dtString)
      .AddField("dtInicio", enuContainerDataType.dtString)
      .AddField("row", enuContainerDataType.dtString)
      .AddField("InRessarcimento", enuContainerDataType.dtString)
    End With

  End Sub

  Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
    Return HEIGHT_CAMPOS_TCE
  End Function

  Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

    glbSQL = "SELECT SELLEBEX_RESSARCIMENTO.*  "
    glbSQL = glbSQL & " FROM SELLEBEX_RESSARCIMENTO  "
    ' Val turns a non-numeric key into 0, and the date is written as mm/dd/yyyy between #
    ' delimiters as a date literal.
    glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("cdMatricula").Value)
    glbSQL = glbSQL & " and SQ_CONTRATO = " & Val(parParametros.FieldByName("sqContrato").Value)
    glbSQL = glbSQL & " and DT_INICIO = #" & VB6Methods.Format6(parParametros.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

    ' On a failed query the mouse pointer is reset and the method returns without touching the
    ' combo or the container.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpConsulta, glbPlataforma) Then
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
    End If

    ' Resetting first leaves "Não se aplica" shown when no stored row matches.
    ITriggerTCE_LimparForm()

    If Not (glbSnapShot.EOF) Then
      ' Only the first matching record is read; its numeric column becomes the combo index
      ' directly.
      cboRessarcimentoSELLEBEX.ListIndex = glbSnapShot("IN_RESSARCIMENTO").Value
    End If

    glbSnapShot.Close()

    ' Insert adds a record that the following assignments fill with the caller's key, its grid row
    ' and the option just shown.
    locContainer.Insert()

    locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
    locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
    locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
    locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
    locContainer.FieldByName("InRessarcimento").AsString = cboRessarcimentoSELLEBEX.ListIndex

  End Sub

  Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
    Dim locRow As Short
    Dim locEncontrado As Boolean


    ' Operations not listed below change nothing, and the function returns True in every case.
    Select Case parParametros.FieldByName("Operação").AsString

      Case "Limpa Container"
        locContainer.DeleteAll()


      ' Shows the option of the first record whose row matches, or index 0 if none does. For
      ' example, row "3" holding "1" displays "Sim".
      Case "Ler"
        cboRessarcimentoSELLEBEX.ListIndex = "0"
        cboRessarcimentoSELLEBEX.ListIndex = "0"
        If locContainer.Count > 0 Then
          locContainer.MoveFirst()
          While locContainer.EOF = False
            If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
              cboRessarcimentoSELLEBEX.ListIndex = locContainer.FieldByName("InRessarcimento").AsString
              Exit While
            End If
            locContainer.MoveNext()
          End While
        End If

      ' A newly added grid row starts with option "0" regardless of the combo.
      Case "Incluir"

        locContainer.Insert()

        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
        locContainer.FieldByName("InRessarcimento").AsString = "0"

      ' Removes the first record with the matching row. It then renumbers the remaining records
      ' 1..n so row numbers stay aligned with grid positions: rows 1, 2, 3 with 2 deleted become
      ' 1, 2.
      Case "Excluir"

        If locContainer.Count > 0 Then

          locContainer.MoveFirst()

          While locContainer.EOF = False

            If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
              locContainer.Delete()
              Exit While
            End If

            locContainer.MoveNext()

          End While

          locContainer.MoveFirst()
          locRow = 0
          While locContainer.EOF = False
            locRow = locRow + 1
            locContainer.FieldByName("row").AsString = CStr(locRow)
            locContainer.MoveNext()
          End While
          locContainer.MoveFirst()
        End If

      ' On a row match, only dtInicio and the current combo value are updated. Without a match, or
      ' with an empty container, a new record is added with option "0" rather than the combo
      ' value.
      Case "Alterar"

        If locContainer.Count > 0 Then
          locContainer.MoveFirst()
          locEncontrado = False
          While locContainer.EOF = False
            If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
              locEncontrado = True
              locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
              locContainer.FieldByName("InRessarcimento").AsString = (cboRessarcimentoSELLEBEX.ListIndex)
              Exit While
            End If

            locContainer.MoveNext()
          End While

          If locEncontrado = False Then
            locContainer.Insert()

            locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
            locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
            locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
            locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
            locContainer.FieldByName("InRessarcimento").AsString = "0"

          End If
        Else
          'Incluimos um item caso esteja vazio.
          locContainer.Insert()

          locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
          locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
          locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
          locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
          locContainer.FieldByName("InRessarcimento").AsString = "0"

        End If

    End Select


    Return True

  End Function

  ''' <summary>
  ''' Deletes every stored row for the registration and contract, then inserts one row per container
  ''' record. The stored set therefore matches the container exactly after a full run.
  ''' </summary>
  Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar


    Dim locResult As Boolean = True

    On Error GoTo TratarErro

    '***********Apaga todos os registros antes de incluir ***********
    glbSQL = "Delete FROM SELLEBEX_RESSARCIMENTO"
    glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("cdMatricula").Value)
    glbSQL = glbSQL & " and SQ_CONTRATO = " & Val(parParametros.FieldByName("sqContrato").Value)

    ' If the delete fails, the pointer is reset and Exit Function yields the default False.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpComando, glbPlataforma) Then
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Function
    End If

    If locContainer.Count > 0 Then
      locContainer.MoveFirst()

      While locContainer.EOF = False

        ' Records without a start date are skipped and so are not stored.
        If Not (locContainer.FieldByName("dtInicio").AsString = "") Then
          glbSQL = "INSERT INTO SELLEBEX_RESSARCIMENTO ("
          glbSQL = glbSQL & "CD_MATRICULA  "
          glbSQL = glbSQL & ",SQ_CONTRATO  "
          glbSQL = glbSQL & ",DT_INICIO"
          glbSQL = glbSQL & ",IN_RESSARCIMENTO  "
          glbSQL = glbSQL & ") VALUES ("
          glbSQL = glbSQL & (Val(locContainer.FieldByName("cdMatricula").Value))
          glbSQL = glbSQL & ", " & Val(locContainer.FieldByName("sqContrato").Value)
          glbSQL = glbSQL & ", #" & VB6Methods.Format6(locContainer.FieldByName("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
          ' The option text is inserted unquoted, so it must hold the numeric index.
          glbSQL = glbSQL & ", " & locContainer.FieldByName("InRessarcimento").Value
          glbSQL = glbSQL & "  ) "

          ' The first failed insert stops the loop and returns False; records after it are not
          ' attempted.
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpComando, glbPlataforma) Then
            GoTo TratarErro
          End If

        End If

        locContainer.MoveNext()

      End While

    End If

    Return locResult

TratarErro:

    Return False

  End Function

  ''' <summary>
  ''' Removes every stored row for the registration and contract regardless of start date. It
  ''' returns True on success and False on failure or error.
  ''' </summary>
  Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
    Dim locResult As Boolean = True
    On Error GoTo TratarErro

    glbSQL = "DELETE FROM SELLEBEX_RESSARCIMENTO "
    glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("cdMatricula").Value)
    glbSQL = glbSQL & " and SQ_CONTRATO = " & Val(parParametros.FieldByName("sqContrato").Value)

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpComando, glbPlataforma) Then
      Exit Function
    Else
      Return locResult
    End If


TratarErro:

    Return False

  End Function

  ''' <summary>
  ''' Index 0 is the "Não se aplica" entry.
  ''' </summary>
  Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
    cboRessarcimentoSELLEBEX.ListIndex = 0
  End Sub

  ''' <summary>
  ''' Validation never rejects, since no field here is required.
  ''' </summary>
  Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
    Return True
  End Function

  ''' <summary>
  ''' Grid row insertion and deletion are never blocked by this trigger.
  ''' </summary>
  Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
    Return True
  End Function

  ''' <summary>
  ''' Deletion is always allowed; the actual delete happens in Excluir.
  ''' </summary>
  Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
    Return True
  End Function

  Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
    Return True
  End Function

  ''' <summary>
  ''' Returns 0 because no absence type is set by this screen.
  ''' </summary>
  Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
    Return 0
  End Function

End Class
