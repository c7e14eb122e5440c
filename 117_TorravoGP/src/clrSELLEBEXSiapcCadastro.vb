' Controller for a form that creates, edits and deletes rows of the SelleBexSiapcCadastro table,
' keyed by the numeric code cdcadastro. Form_Load fills the inscription-type combo and proposes
' the next code. Leaving the code field looks the row up: an existing row is loaded into the
' controls and sets glfInclui to 0, while a missing row sets it to -1. sbbButtonBar_Grava reads
' glfInclui to choose between INSERT and UPDATE, so the code field's Leave handler must run before
' saving. Lookup buttons fill the shared glb* globals before calling a search and then read
' glbItemSelect afterwards.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GP.Dominio
Imports GP.Comum

''' <summary>
''' Form controller built on SUControlador; it holds the control references, and the Public Subs
''' below serve as its event handlers.
''' </summary>
Public Class clrSELLEBEXSiapcCadastro
    Inherits SUControlador

  ''' <summary>
  ''' Passes the owning form to the base class, which exposes it to the handlers as Me.Form.
  ''' </summary>
  Public Sub New(parForm As SUControls.ISUForm)
    MyBase.New(parForm)
  End Sub

  ''' <summary>
  ''' Control references that the handlers read and write; each field name is the prefix of its
  ''' handlers' names, such as mskCdCadastro_Leave.
  ''' </summary>
  Public WithEvents cboTpInscricao As SUControls.ISUComboBox
  Public WithEvents mskCNPJ As SUControls.ISUMask
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents mskCdCadastro As SUControls.ISUMask
  Public WithEvents txtnmEntidade As SUControls.ISUMask
  Public WithEvents mskDtFim As SUControls.ISUMask
  Public WithEvents mskDtInicio As SUControls.ISUMask
  Public WithEvents msknrCRC As SUControls.ISUMask
  Public WithEvents msknrTelefonePrestadora As SUControls.ISUMask
  Public WithEvents txtDsCadastro As SUControls.ISUMask
  Public WithEvents txtnmTitular As SUControls.ISUMask
  Public WithEvents txtdsCargoTitular As SUControls.ISUMask
  Public WithEvents txtnmRespEpoca As SUControls.ISUMask
  Public WithEvents txtdsCargoRespEpoca As SUControls.ISUMask
  Public WithEvents txtnmPrestadora As SUControls.ISUMask
  Public WithEvents txtnmRespPrestadora As SUControls.ISUMask
  Public WithEvents txtnmRespGeracao As SUControls.ISUMask
  Public WithEvents txtdsCargoRespGeracao As SUControls.ISUMask
  Public WithEvents txtnmContabilista As SUControls.ISUMask
  Public WithEvents txtnmRespControle As SUControls.ISUMask
  Public WithEvents txtdsCargoRespControle As SUControls.ISUMask
  Public WithEvents txtdsObs As SUControls.ISUMask

#Region "Propriedades"

  ''' <summary>
  ''' Holds the combo list index captured on Enter, so that Leave can tell whether the type changed;
  ''' lookups briefly store a raw Empresa tpInscricao value here before mapping it to an index.
  ''' </summary>
  Dim glfTpInscricao As Short
  ''' <summary>
  ''' Save mode set by mskcdCadastro_Leave: -1 means no row exists for the code and Grava inserts; 0
  ''' means the row exists and Grava updates. If this is never set it stays 0, which also means
  ''' update.
  ''' </summary>
  Dim glfInclui As Short
  ''' <summary>
  ''' Last cargo code picked by any of the four cargo lookup buttons; it is shared between them and
  ''' only used to fetch the cargo text right away.
  ''' </summary>
  Dim glfsqContrato  As Short
#End Region

#Region "Métodos e Funções"

  ''' <summary>
  ''' Proposes the next free code as the highest stored cdcadastro plus one, for example 8 when the
  ''' largest is 7, or 1 when the table is empty.
  ''' </summary>
  Private Sub sequencia()

    Dim rs As DAORecordset

    ' The query sorts by cdcadastro, so after MoveLast the current row holds the largest code; if
    ' the recordset cannot be created the code field is left unchanged.
    If Not supCreateRecordset("SELECT * " & vbNewLine & _
                  "                        FROM SelleBexSiapcCadastro " & vbNewLine & _
                  "                    ORDER BY cdcadastro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TipoRecordset.CursorPadrao, glbPlataforma, rs) Then Exit Sub

    If Not rs.EOF Then
      rs.MoveLast(0)

      mskCdCadastro.Text = rs("cdcadastro").Value + 1

    Else
      mskCdCadastro.Text = 1
    End If

    rs.Close()

  End Sub


  ''' <summary>
  ''' Applies the input mask that matches the chosen inscription type. Form_Load adds the items in
  ''' this order: index 0 is CEI, 1 is CNPJ and 2 is CPF. With no selection (-1), no mask is applied
  ''' and the number becomes "0".
  ''' </summary>
  Private Sub formataInscricao()

    If cboTpInscricao.ListIndex = -1 Then
      mskCNPJ.Text = "0"

    ElseIf cboTpInscricao.ListIndex = 1 Or cboTpInscricao.ListIndex = 2 Then

      If cboTpInscricao.ListIndex = 1 Then
        'CNPJ
        mskCNPJ.ThousandDelimiter = False
        mskCNPJ.Mask = "00.000.000/0000-00"

      Else
        'CPF
        mskCNPJ.ThousandDelimiter = False
        ' The CPF mask is 14 plain digits with no separators, the same width Grava uses when it
        ' pads the stored number.
        mskCNPJ.Mask = "00000000000000"
      End If

    Else
      'CEI
      mskCNPJ.ThousandDelimiter = False
      mskCNPJ.Mask = "000.000.000-00"

    End If

  End Sub

  ''' <summary>
  ''' Wraps text in double quotes and doubles any inner quote so that it can sit inside the SQL
  ''' string, for example ab"c becomes "ab""c".
  ''' </summary>
  Private Function TextoSQL(ByVal texto As String) As String
    Return Chr(34) & Replace(texto, Chr(34), Chr(34) & Chr(34)) & Chr(34)
  End Function

  'Habilita botoes
  Private Sub HabilitaBotoes()

    ' Runs after the code field has been checked. It enables saving per permission and locks the
    ' code so the loaded or new key cannot be edited.
    Dim rs As DAORecordset

    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
    mskCdCadastro.Enabled = False

    If Not supCreateRecordset("SELECT * " & vbNewLine & _
                  "                        FROM SelleBexSiapcCadastro" & vbNewLine & _
                  "                       WHERE cdcadastro =" & Val(mskCdCadastro.Text), _
                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TipoRecordset.CursorPadrao, glbPlataforma, rs) Then Exit Sub

    ' Delete is only enabled when a row exists for the code; for a new code it keeps the disabled
    ' state set by Limpa_form.
    If Not rs.EOF Then

      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
      rs.Close()
    Else
      rs.Close()
    End If

  End Sub

  'Limpa form
  Private Sub Limpa_form()

    ' Resets the form to its empty state: both action buttons off, the code field editable again,
    ' and no inscription type selected.
    Try
      sbbButtonBar.Buttons("Grava").Enabled = False
      sbbButtonBar.Buttons("Exclui").Enabled = False

      mskCdCadastro.Enabled = True
      txtDsCadastro.Clear()
      mskCdCadastro.Clear()
      cboTpInscricao.ListIndex = -1
      mskCNPJ.Clear()
      txtnmEntidade.Clear()
      txtnmTitular.Clear()
      txtdsCargoTitular.Clear()
      txtnmRespEpoca.Clear()
      txtdsCargoRespEpoca.Clear()
      txtnmPrestadora.Clear()
      msknrTelefonePrestadora.Clear()
      txtnmRespPrestadora.Clear()
      txtnmRespGeracao.Clear()
      txtdsCargoRespGeracao.Clear()
      txtnmContabilista.Clear()
      msknrCRC.Clear()
      txtnmRespControle.Clear()
      txtdsCargoRespControle.Clear()
      txtdsObs.Clear()
      mskDtInicio.Clear()
      mskDtFim.Clear()

    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  'Exibe dados
  Private Sub MostraDados()

    ' Fills every control from the row whose code is in mskCdCadastro. It is called by
    ' mskcdCadastro_Leave after that handler has already confirmed the row exists; it opens its
    ' own recordset.
    Dim rs As DAORecordset

    Screen6.MousePointer = MousePointerConstants.vbHourglass

    Try
      ' Exit Sub inside the Try still runs the Finally block, so the wait cursor is restored even
      ' when the query cannot be opened.
      If Not supCreateRecordset("SELECT * " & vbNewLine & _
                                "                            FROM SelleBexSiapcCadastro" & vbNewLine & _
                                "                           WHERE cdcadastro =" & Val(mskCdCadastro.Text), _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.CursorPadrao, glbPlataforma, rs) Then Exit Sub

      If Not rs.EOF Then

        txtDsCadastro.Text = rs("nmCadastro").Value

        ' Dates are only written when they are valid; otherwise the date fields keep whatever they
        ' held before rather than being cleared.
        If IsDate6(rs("dtInicio").Value) Then
          mskDtInicio.Text = rs("dtInicio").Value
        End If

        If IsDate6(rs("dtFim").Value) Then
          mskDtFim.Text = rs("dtFim").Value
        End If

        If IsNull(rs("nmEntidade").Value) Then
          txtnmEntidade.Clear()
        Else
          txtnmEntidade.Text = rs("nmEntidade").Value
        End If

        ' The inscription type and number are loaded or cleared according to whether nmEntidade is
        ' null, not tpInscricao.
        If IsNull(rs("nmEntidade").Value) Then
          cboTpInscricao.ListIndex = -1
          mskCNPJ.Clear()
        Else
          ' The stored tpInscricao is the combo index written by Grava, so it can be assigned
          ' straight to ListIndex. formataInscricao runs before the number is written so that the
          ' right mask applies to it.
          glfTpInscricao = rs("tpInscricao").Value
          cboTpInscricao.ListIndex = glfTpInscricao
          formataInscricao()
          mskCNPJ.Text = rs("nrCNPJ").Value
        End If

        If IsNull(rs("nmTitular").Value) Then
          txtnmTitular.Clear()
        Else
          txtnmTitular.Text = rs("nmTitular").Value
        End If

        If IsNull(rs("nmCargoTitular").Value) Then
          txtdsCargoTitular.Clear()
        Else
          txtdsCargoTitular.Text = rs("nmCargoTitular").Value
        End If

        If IsNull(rs("nmRespEpoca").Value) Then
          txtnmRespEpoca.Clear()
        Else
          txtnmRespEpoca.Text = rs("nmRespEpoca").Value
        End If

        If IsNull(rs("nmCargoRespEpoca").Value) Then
          txtdsCargoRespEpoca.Clear()
        Else
          txtdsCargoRespEpoca.Text = rs("nmCargoRespEpoca").Value
        End If

        If IsNull(rs("nmPrestadora").Value) Then
          txtnmPrestadora.Clear()
        Else
          txtnmPrestadora.Text = rs("nmPrestadora").Value
        End If

        If IsNull(rs("nrTelefone").Value) Then
          msknrTelefonePrestadora.Clear()
        Else
          msknrTelefonePrestadora.Text = rs("nrTelefone").Value
        End If

        If IsNull(rs("nmRespPrestadora").Value) Then
          txtnmRespPrestadora.Clear()
        Else
          txtnmRespPrestadora.Text = rs("nmRespPrestadora").Value
        End If

        If IsNull(rs("nmRespGeracao").Value) Then
          txtnmRespGeracao.Clear()
        Else
          txtnmRespGeracao.Text = rs("nmRespGeracao").Value
        End If

        If IsNull(rs("nmCargoGeracao").Value) Then
          txtdsCargoRespGeracao.Clear()
        Else
          txtdsCargoRespGeracao.Text = rs("nmCargoGeracao").Value
        End If

        If IsNull(rs("nmContabilista").Value) Then
          txtnmContabilista.Clear()
        Else
          txtnmContabilista.Text = rs("nmContabilista").Value
        End If

        If IsNull(rs("nrCRC").Value) Then
          msknrCRC.Clear()
        Else
          msknrCRC.Text = rs("nrCRC").Value
        End If

        If IsNull(rs("nmRespControle").Value) Then
          txtnmRespControle.Clear()
        Else
          txtnmRespControle.Text = rs("nmRespControle").Value
        End If

        If IsNull(rs("nmCargoControle").Value) Then
          txtdsCargoRespControle.Clear()
        Else
          txtdsCargoRespControle.Text = rs("nmCargoControle").Value
        End If

        If IsNull(rs("dsObservacao").Value) Then
          txtdsObs.Clear()
        Else
          txtdsObs.Text = rs("dsObservacao").Value
        End If

      Else
        ' No row for the code: a warning is shown with flag 48, and the code field is passed to
        ' supVoltaCampo.
        supSMsgBox("Cadastro Inválido!", 48)
        supVoltaCampo(mskCdCadastro)
      End If

    Finally
      If rs IsNot Nothing Then rs.Close()
      Screen6.MousePointer = MousePointerConstants.vbDefault
    End Try
  End Sub

#End Region

#Region "Controles"

  ''' <summary>
  ''' Records the type shown before editing, so that cboTpInscricao_Leave can detect a change.
  ''' </summary>
  Public Sub cboTpInscricao_Enter()
    Try
      glfTpInscricao = cboTpInscricao.ListIndex

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' F2 is turned into F4, the key that opens a combo box's drop-down list.
  ''' </summary>
  Public Sub cboTpInscricao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    Try
      If KeyCode = Keys.F2 Then
        modRotinas.SendKeys("{F4}", False)
      End If

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' When the user picks a different type, the old number is cleared because it was typed for
  ''' another mask; the mask is then reapplied for the current selection.
  ''' </summary>
  Public Sub cboTpInscricao_Leave()

    Try
      If Not supValidaCampo(cboTpInscricao) Then Exit Sub
      If Not supCampoPreenchido(cboTpInscricao) Then Exit Sub


      If glfTpInscricao <> cboTpInscricao.ListIndex Then

        mskCNPJ.Clear()

      End If

      formataInscricao()

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Disables saving while the form is being unloaded.
  ''' </summary>
  Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

    Try
      sbbButtonBar.Buttons("Grava").Enabled = False

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Opens the generic search on SelleBexSiapcCadastro. The lookup is configured through the glb*
  ''' globals: glbCampo lists five columns, glbNomeColumns gives their headers and glbTamanhoColunas
  ''' their widths in the same order, and glbRetorno names the column returned in glbItemSelect.
  ''' </summary>
  Public Sub mskCdCadastro_ButtonClick()

    Try
      DoEvents6()

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Cadastro"
      glbNomeTabela = "SelleBexSiapcCadastro"
      glbCampo = "[cdcadastro] [nmCadastro] [dtInicio] [dtFim] [nmEntidade]"
      glbNomeColunas = "[Código] [Nome] [Início] [Fim] [Entidade]"
      glbTamanhoColunas = "8 30 12 12 50"
      glbRetorno = "cdcadastro"
      glbSQL = "SELECT * " & vbNewLine & _
                  "                        FROM SelleBexSiapcCadastro " & vbNewLine & _
                  "                    ORDER BY cdcadastro"
      supConsultaTabela("", Nothing)

      ' An empty glbItemSelect means nothing was chosen. Otherwise the chosen code is written and
      ' TAB is sent so focus leaves the code field, letting mskcdCadastro_Leave load the row.
      If glbItemSelect <> "" Then
        mskCdCadastro.Text = glbItemSelect
        supVoltaCampo(mskCdCadastro)

        modRotinas.SendKeys("{TAB}", False)

      End If

      Screen6.MousePointer = MousePointerConstants.vbDefault

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Searches the Empresa table to fill the entity name, inscription type and number in one step.
  ''' </summary>
  Public Sub mskCNPJ_ButtonClick()

    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Entidade"
      glbNomeTabela = "Empresa"
      glbCampo = "NmEmpresa"
      glbNomeColunas = "[Entidade] "
      ' The order here (name, type, number) matches how the results are used below: the first
      ' supRetiraRetorno value, then the second, and finally glbItemSelect.
      glbRetorno = "nmEmpresa tpInscricao nrInscricao"
      glbSQL = "SELECT * FROM Empresa "

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        txtnmEntidade.Text = supRetiraRetorno()
        glfTpInscricao = supRetiraRetorno()

        ' Maps the Empresa type to a combo index: 1 gives index 1 (CNPJ), 2 gives index 0 (CEI),
        ' and any other value gives index 2 (CPF).
        If glfTpInscricao = 1 Then
          cboTpInscricao.ListIndex = 1

        ElseIf glfTpInscricao = 2 Then
          cboTpInscricao.ListIndex = 0

        Else
          cboTpInscricao.ListIndex = 2

        End If

        ' Stores the mapped index so that a later cboTpInscricao_Leave does not treat it as a
        ' change and clear the number just filled.
        glfTpInscricao = cboTpInscricao.ListIndex
        formataInscricao()

        mskCNPJ.Text = glbItemSelect

        supVoltaCampo(mskCNPJ)

      Else

        supVoltaCampo(mskCNPJ)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

      End If

      ' Global parameters are reset only after a successful pick; the Else branch returns before
      ' reaching them.
      glbParametro = "0"
      glbParametro1 = "0"

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Validates the number against the selected type when the field loses focus.
  ''' </summary>
  Public Sub mskCNPJ_Leave()

    Try
      If Not supValidaCampo(mskCNPJ) Then Exit Sub
      If Not supCampoPreenchido(mskCNPJ) Then Exit Sub

      ' Skips checking when focus moved to the combo, since the user is about to change the type
      ' and the mask with it.
      If Me.Form.ActiveControl6 Is cboTpInscricao Then Exit Sub

      ' An empty number gets a default value before the mask is applied.
      If mskCNPJ.Text = "" Then
        mskCNPJ.Text = "000.000.000-00"
      End If


      formataInscricao()


      ' Only CNPJ (index 1) and CPF (index 2) are checked for valid digits; CEI (index 0) passes
      ' without a digit check.
      If cboTpInscricao.ListIndex = 1 Then

        If supValidaCampo(mskCNPJ) Then
          If Not supValidaCGC(mskCNPJ) Then
            supSMsgBox("Número do CNPJ inválido!", 48)
            supVoltaCampo(mskCNPJ)
            Exit Sub
          End If
        End If

      ElseIf cboTpInscricao.ListIndex = 2 Then

        If supValidaCampo(mskCNPJ) Then
          If Not supValidaCPF(mskCNPJ) Then
            supSMsgBox("Número do CPF inválido!", 48)
            supVoltaCampo(mskCNPJ)
            Exit Sub
          End If
        End If

      End If

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' End-date checks run in this order: the date must be valid, then it must not be before the
  ''' start date. For example, a start of 10/05 and an end of 01/05 is rejected and focus goes back
  ''' to the end date.
  ''' </summary>
  Public Sub mskDtFim_Leave()

    Try
      If Not supValidaCampo(mskDtFim) Then Exit Sub

      ValidaData(mskDtFim)

      If Not IsDate6(mskDtFim.Text) Then

        supSMsgBox("Data inválida " & mskDtFim.Text & "!", 48)
        supVoltaCampo(mskDtFim)
        Exit Sub

      End If

      If IsDate6(mskDtFim.Text) And IsDate6(mskDtInicio.Text) Then

        If CDate6(mskDtFim.Text) < CDate6(mskDtInicio.Text) Then

          supSMsgBox("Data Fim não deve ser menor que a data início!", 48)
          supVoltaCampo(mskDtFim)
          Exit Sub

        End If

      End If

      ' After the end date passes, an invalid start date is reported and focus moves back to the
      ' start field.
      If Not IsDate6(mskDtInicio.Text) Then

        supSMsgBox("Data inválida " & mskDtInicio.Text & "!", 48)

        supVoltaCampo(mskDtInicio)
      End If

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Mirrors mskDtFim_Leave for the start date. An ordering error still sends focus to the end
  ''' date, the field that must be changed.
  ''' </summary>
  Public Sub mskDtInicio_Leave()

    Try
      If Not supValidaCampo(mskDtInicio) Then Exit Sub

      ValidaData(mskDtInicio)

      If Not IsDate6(mskDtInicio.Text) Then

        supSMsgBox("Data inválida " & mskDtInicio.Text & "!", 48)
        supVoltaCampo(mskDtInicio)
        Exit Sub

      End If

      If IsDate6(mskDtFim.Text) And IsDate6(mskDtInicio.Text) Then

        If CDate6(mskDtFim.Text) < CDate6(mskDtInicio.Text) Then

          supSMsgBox("Data Fim não deve ser menor que a data início!", 48)
          supVoltaCampo(mskDtFim)
          Exit Sub

        End If

      End If


    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Leave handlers that only call supValidaCampo have no further checks of their own.
  ''' </summary>
  Public Sub msknrCRC_Leave()

    Try
      If Not supValidaCampo(msknrCRC) Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Strips the phone formatting on entry so that only the raw digits are edited.
  ''' </summary>
  Public Sub msknrTelefonePrestadora_Enter()

    Try
      msknrTelefonePrestadora.Text = TiraMascaraFone(CStr(msknrTelefonePrestadora.Text))

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Keeps only backspace (8) and the digits 0–9 (codes 48–57); setting KeyAscii to 0 discards any
  ''' other key.
  ''' </summary>
  Public Sub msknrTelefonePrestadora_KeyPress(ByRef KeyAscii As Short)

    Try
      If Not ((KeyAscii = 8 Or (KeyAscii >= 48 And KeyAscii <= 57))) _
      Then KeyAscii = 0

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub

  ''' <summary>
  ''' Reformats the phone on exit. An empty field is stored as "0" so that the column never receives
  ''' blank text from here.
  ''' </summary>
  Public Sub msknrTelefonePrestadora_Leave()

    Try
      If Not supValidaCampo(msknrTelefonePrestadora) Then Exit Sub

      If msknrTelefonePrestadora.Text = "" Then
        msknrTelefonePrestadora.Text = "0"
      Else
        msknrTelefonePrestadora.Text = EditaTelefoneFax(msknrTelefonePrestadora.Text)
      End If

      ' A result longer than 11 characters without a hyphen sends focus back to the field, while
      ' the text is kept as typed.
      If Len6(msknrTelefonePrestadora.Text) > 11 And InStr(msknrTelefonePrestadora.Text, "-") = 0 Then
        supVoltaCampo(msknrTelefonePrestadora)

      End If

    Catch
      supTrataErro(Err, Nothing)

    End Try
  End Sub


  ''' <summary>
  ''' Deletes the row for the current code after confirmation and an authorization check, in its own
  ''' transaction.
  ''' </summary>
  Public Sub sbbButtonBar_Exclui()

    Screen6.MousePointer = MousePointerConstants.vbHourglass

    ' Declining the confirmation clears the whole form instead of just cancelling.
    If supConfirmaExclusao() = False Then
      supLimpaForm(Me.Form)
      Exit Sub
    End If

    Try
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' The inner Try rolls back on any exception and rethrows it, so the outer Catch reports it
      ' and the Finally still restores the cursor.
      Try

        supBeginTrans()

        ' A delete that cannot run is rolled back and the form is cleared before returning.
        If Not supCreateRecordset("DELETE FROM SelleBexSiapcCadastro " & vbNewLine & _
                              "                                    WHERE cdcadastro = " & Val(mskCdCadastro.Text), _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.PermiteAlteracao, glbPlataforma) Then

          supRollBack()

          supLimpaForm(Me.Form)

          Exit Sub
        End If

        supCommitTrans()

      Catch
        supRollBack()
        Throw
      End Try

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  ''' <summary>
  ''' Saves the form. The checks run in a fixed order, each stopping at the first failure: code,
  ''' name, start date, end date, date order, inscription digits, then entity name. Only after that
  ''' come the authorization check and the write inside a transaction.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()
    Try

      Dim sql As String

      If Not supCampoPreenchido(mskCdCadastro) Then Exit Sub
      ' The code must be non-empty; supCampoPreenchido is also consulted first and can stop the
      ' save on its own.
      If IsNull(mskCdCadastro.Text) = True Or mskCdCadastro.Text = "" Then
        supSMsgBox("Informe o Código do Cadastro!", 48)
        supVoltaCampo(mskCdCadastro)
        Exit Sub
      End If

      If Not supCampoPreenchido(txtDsCadastro) Then Exit Sub
      If IsNull(txtDsCadastro.Text) = True Or Trim(txtDsCadastro.Text) = "" Then
        supSMsgBox("Informe o Nome do Cadastro!", 48)
        supVoltaCampo(txtDsCadastro)
        Exit Sub
      End If

      ' Both dates are required here, unlike in the field Leave handlers, which can be skipped by
      ' supValidaCampo.
      ValidaData(mskDtInicio)
      If Not IsDate6(mskDtInicio.Text) Then
        supSMsgBox("Data inválida " & mskDtInicio.Text & "!", 48)
        supVoltaCampo(mskDtInicio)
        Exit Sub
      End If

      ValidaData(mskDtFim)
      If Not IsDate6(mskDtFim.Text) Then
        supSMsgBox("Data inválida " & mskDtFim.Text & "!", 48)
        supVoltaCampo(mskDtFim)
        Exit Sub
      End If

      If IsDate6(mskDtFim.Text) And IsDate6(mskDtInicio.Text) Then
        If CDate6(mskDtFim.Text) < CDate6(mskDtInicio.Text) Then
          supSMsgBox("Data Fim não deve ser menor que a data início!", 48)
          supVoltaCampo(mskDtFim)
          Exit Sub
        End If
      End If

      ' Reapplies the mask for the current type before the digit checks, in case the number was
      ' filled without passing through mskCNPJ_Leave.
      formataInscricao()


      If cboTpInscricao.ListIndex = 1 Then

        If supValidaCampo(mskCNPJ) Then
          If Not supValidaCGC(mskCNPJ) Then
            supSMsgBox("Número do CNPJ inválido!", 48)
            supVoltaCampo(mskCNPJ)
            Exit Sub
          End If
        End If

      ElseIf cboTpInscricao.ListIndex = 2 Then

        If supValidaCampo(mskCNPJ) Then
          If Not supValidaCPF(mskCNPJ) Then
            supSMsgBox("Número do CPF inválido!", 48)
            supVoltaCampo(mskCNPJ)
            Exit Sub
          End If
        End If

      End If

      If IsNull(txtnmEntidade.Text) = True Or Trim(txtnmEntidade.Text) = "" Then
        supSMsgBox("Informe o Nome Entidade!", 48)
        supVoltaCampo(txtnmEntidade)
        Exit Sub
      End If

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' If authorization is refused the method returns here; the outer Finally still restores the
      ' cursor.
      If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

      Try
        supBeginTrans()

        ' glfInclui = -1 comes from mskcdCadastro_Leave finding no row for the code.
        If glfInclui = -1 Then

          ' Every placeholder from {0} to {20} lines up with one column in the list, in order.
          ' Empty text fields are stored as a quoted single space rather than NULL. Dates become
          ' #mm/dd/yyyy# literals, and the combo index is stored as tpInscricao.
          sql = String.Format("INSERT INTO SelleBexSiapcCadastro" & vbNewLine & _
                    "                                    (" & vbNewLine & _
                    "                                       cdcadastro, nmCadastro, dtInicio, dtFim, tpInscricao, nrCNPJ, nmEntidade, nmTitular," & vbNewLine & _
                    "                                       nmCargoTitular, nmRespEpoca,  nmCargoRespEpoca, nmPrestadora, nrTelefone, nmRespPrestadora," & vbNewLine & _
                    "                                       nmRespGeracao, nmCargoGeracao, nmContabilista, nrCRC, nmRespControle, nmCargoControle," & vbNewLine & _
                    "                                       dsObservacao" & vbNewLine & _
                    "                                    )" & vbNewLine & _
                    "                                VALUES " & vbNewLine & _
                    "                                    (" & vbNewLine & _
                    "                                       {0}" & vbNewLine & _
                    "                                      ,{1}" & vbNewLine & _
                    "                                      ,{2}" & vbNewLine & _
                    "                                      ,{3}" & vbNewLine & _
                    "                                      ,{4}" & vbNewLine & _
                    "                                      ,{5}" & vbNewLine & _
                    "                                      ,{6}" & vbNewLine & _
                    "                                      ,{7}" & vbNewLine & _
                    "                                      ,{8}" & vbNewLine & _
                    "                                      ,{9}" & vbNewLine & _
                    "                                      ,{10}" & vbNewLine & _
                    "                                      ,{11}" & vbNewLine & _
                    "                                      ,{12}" & vbNewLine & _
                    "                                      ,{13}" & vbNewLine & _
                    "                                      ,{14}" & vbNewLine & _
                    "                                      ,{15}" & vbNewLine & _
                    "                                      ,{16}" & vbNewLine & _
                    "                                      ,{17}" & vbNewLine & _
                    "                                      ,{18}" & vbNewLine & _
                    "                                      ,{19}" & vbNewLine & _
                    "                                      ,{20} " & vbNewLine & _
                    "                                    )", _
                  Val(mskCdCadastro.Text), _
                  If(IsNull(txtDsCadastro.Text) = True Or txtDsCadastro.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtDsCadastro.Text)), _
                  If(IsDate6(mskDtInicio.Text), "#" & Format6(mskDtInicio.Text, "mm/dd/yyyy", 0, 0) & "#", "NULL"), _
                  If(IsDate6(mskDtFim.Text), "#" & Format6(mskDtFim.Text, "mm/dd/yyyy", 0, 0) & "#", "NULL"), _
                  cboTpInscricao.ListIndex, _
                  Format6(Val(mskCNPJ.Text), "00000000000000", 0, 0), _
                  If(IsNull(txtnmEntidade.Text) = True Or txtnmEntidade.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmEntidade.Text)), _
                  If(IsNull(txtnmTitular.Text) = True Or txtnmTitular.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmTitular.Text)), _
                  If(IsNull(txtdsCargoTitular.Text) = True Or txtdsCargoTitular.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoTitular.Text)), _
                  If(IsNull(txtnmRespEpoca.Text) = True Or txtnmRespEpoca.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespEpoca.Text)), _
                  If(IsNull(txtdsCargoRespEpoca.Text) = True Or txtdsCargoRespEpoca.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoRespEpoca.Text)), _
                  If(IsNull(txtnmPrestadora.Text) = True Or txtnmPrestadora.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmPrestadora.Text)), _
                  If(IsNull(msknrTelefonePrestadora.Text) = True Or msknrTelefonePrestadora.Text = "", Chr(34) & " " & Chr(34), TextoSQL(msknrTelefonePrestadora.Text)), _
                  If(IsNull(txtnmRespPrestadora.Text) = True Or txtnmRespPrestadora.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespPrestadora.Text)), _
                  If(IsNull(txtnmRespGeracao.Text) = True Or txtnmRespGeracao.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespGeracao.Text)), _
                  If(IsNull(txtdsCargoRespGeracao.Text) = True Or txtdsCargoRespGeracao.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoRespGeracao.Text)), _
                  If(IsNull(txtnmContabilista.Text) = True Or txtnmContabilista.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmContabilista.Text)), _
                  If(IsNull(msknrCRC.Text) = True Or msknrCRC.Text = "", Chr(34) & " " & Chr(34), TextoSQL(msknrCRC.Text)), _
                  If(IsNull(txtnmRespControle.Text) = True Or txtnmRespControle.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespControle.Text)), _
                  If(IsNull(txtdsCargoRespControle.Text) = True Or txtdsCargoRespControle.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoRespControle.Text)), _
                  If(IsNull(txtdsObs.Text) = True Or txtdsObs.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsObs.Text)))

        Else

          ' The twenty SET placeholders from {0} to {19} match the INSERT values without the key.
          ' The key is appended after String.Format, so the WHERE clause ends with the numeric
          ' code. Here dates become NULL only when the text is empty, and they have already been
          ' validated above.
          sql = String.Format("UPDATE SelleBexSiapcCadastro " & vbNewLine & _
                    "                                  SET nmCadastro        = {0}" & vbNewLine & _
                    "                                      ,dtInicio         = {1}" & vbNewLine & _
                    "                                      ,dtFim            = {2} " & vbNewLine & _
                    "                                      ,tpInscricao      = {3}" & vbNewLine & _
                    "                                      ,nrCNPJ           = {4}" & vbNewLine & _
                    "                                      ,nmEntidade       = {5}" & vbNewLine & _
                    "                                      ,nmTitular        = {6}" & vbNewLine & _
                    "                                      ,nmCargoTitular   = {7}" & vbNewLine & _
                    "                                      ,nmRespEpoca      = {8}" & vbNewLine & _
                    "                                      ,nmCargoRespEpoca = {9}" & vbNewLine & _
                    "                                      ,nmPrestadora     = {10}" & vbNewLine & _
                    "                                      ,nrTelefone       = {11}" & vbNewLine & _
                    "                                      ,nmRespPrestadora = {12}" & vbNewLine & _
                    "                                      ,nmRespGeracao    = {13}" & vbNewLine & _
                    "                                      ,nmCargoGeracao   = {14}" & vbNewLine & _
                    "                                      ,nmContabilista   = {15}" & vbNewLine & _
                    "                                      ,nrCRC            = {16}" & vbNewLine & _
                    "                                      ,nmRespControle   = {17}" & vbNewLine & _
                    "                                      ,nmCargoControle  = {18}" & vbNewLine & _
                    "                                      ,dsObservacao     = {19} " & vbNewLine & _
                    "                                WHERE cdcadastro = ", _
                  If(IsNull(txtDsCadastro.Text) = True Or txtDsCadastro.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtDsCadastro.Text)), _
                  If(mskDtInicio.Text = "", "NULL", "#" & Format6(mskDtInicio.Text, "mm/dd/yyyy", 0, 0) & "#"), _
                  If(mskDtFim.Text = "", "NULL", "#" & Format6(mskDtFim.Text, "mm/dd/yyyy", 0, 0) & "#"), _
                  cboTpInscricao.ListIndex, _
                  Format6(Val(mskCNPJ.Text), "00000000000000", 0, 0), _
                  If(IsNull(txtnmEntidade.Text) = True Or txtnmEntidade.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmEntidade.Text)), _
                  If(IsNull(txtnmTitular.Text) = True Or txtnmTitular.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmTitular.Text)), _
                  If(IsNull(txtdsCargoTitular.Text) = True Or txtdsCargoTitular.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoTitular.Text)), _
                  If(IsNull(txtnmRespEpoca.Text) = True Or txtnmRespEpoca.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespEpoca.Text)), _
                  If(IsNull(txtdsCargoRespEpoca.Text) = True Or txtdsCargoRespEpoca.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoRespEpoca.Text)), _
                  If(IsNull(txtnmPrestadora.Text) = True Or txtnmPrestadora.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmPrestadora.Text)), _
                  If(IsNull(msknrTelefonePrestadora.Text) = True Or msknrTelefonePrestadora.Text = "", Chr(34) & " " & Chr(34), TextoSQL(msknrTelefonePrestadora.Text)), _
                  If(IsNull(txtnmRespPrestadora.Text) = True Or txtnmRespPrestadora.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespPrestadora.Text)), _
                  If(IsNull(txtnmRespGeracao.Text) = True Or txtnmRespGeracao.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespGeracao.Text)), _
                  If(IsNull(txtdsCargoRespGeracao.Text) = True Or txtdsCargoRespGeracao.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoRespGeracao.Text)), _
                  If(IsNull(txtnmContabilista.Text) = True Or txtnmContabilista.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmContabilista.Text)), _
                  If(IsNull(msknrCRC.Text) = True Or msknrCRC.Text = "", Chr(34) & " " & Chr(34), TextoSQL(msknrCRC.Text)), _
                  If(IsNull(txtnmRespControle.Text) = True Or txtnmRespControle.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtnmRespControle.Text)), _
                  If(IsNull(txtdsCargoRespControle.Text) = True Or txtdsCargoRespControle.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsCargoRespControle.Text)), _
                  If(IsNull(txtdsObs.Text) = True Or txtdsObs.Text = "", Chr(34) & " " & Chr(34), TextoSQL(txtdsObs.Text))) & Val(mskCdCadastro.Text)
        End If

        ' The INSERT or UPDATE runs through supCreateRecordset with the change-allowed mode. If it
        ' cannot run, the transaction is undone and the form is cleared.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermiteAlteracao, glbPlataforma) Then

          supRollBack()

          supLimpaForm(Me.Form)

          Exit Sub
        End If

        supCommitTrans()

      Catch
        supRollBack()
        Throw

      End Try

      ' After a commit the form is cleared, ready for the next code.
      supLimpaForm(Me.Form)

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub


  ''' <summary>
  ''' Clears the form, proposes the next code and passes the code field to supVoltaCampo, which
  ''' starts a new entry.
  ''' </summary>
  Public Sub sbbButtonBar_Limpa()

    Try
      Limpa_form()
      sequencia()
      supVoltaCampo(mskCdCadastro)

    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub


  ''' <summary>
  ''' Initial setup: default properties, a proposed code, and the combo items.
  ''' </summary>
  Public Sub Form_Load()

    Try
      ajustaPropriedadesPadrao(Me.Form)

      sequencia()

      ' The order in which the items are added sets the indices that formataInscricao, Grava and
      ' the lookups all depend on: 0 is CEI, 1 is CNPJ and 2 is CPF.
      cboTpInscricao.AddItem("CEI", True)
      cboTpInscricao.AddItem("CNPJ", True)
      cboTpInscricao.AddItem("CPF", True)

    Catch
      supTrataErro(Err, Nothing)
    End Try
  End Sub


#End Region


  ''' <summary>
  ''' Decides between insert and update for the typed code, loads existing data, and then sets up
  ''' the buttons.
  ''' </summary>
  Public Sub mskcdCadastro_Leave()

    Dim rs As DAORecordset

    Try
      If supValidaCampo(mskCdCadastro) = False Then Exit Sub
      If Not supCampoPreenchido(mskCdCadastro) Then Exit Sub

      If mskCdCadastro.Text = "" Then
        supSMsgBox("Informe o Código do Responsável!", 48)
        supVoltaCampo(mskCdCadastro)
        Exit Sub
      End If

      If Not supCreateRecordset("SELECT * " & vbNewLine & _
                    "                            FROM SelleBexSiapcCadastro" & vbNewLine & _
                    "                           WHERE cdcadastro = " & Val(mskCdCadastro.Text), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.CursorPadrao, glbPlataforma, rs) Then Exit Sub

      ' An existing row sets update mode and loads its data, while a missing row sets insert mode.
      ' HabilitaBotoes runs in both cases.
      If Not rs.EOF Then
        glfInclui = 0
        MostraDados()
      Else
        glfInclui = -1
      End If

      HabilitaBotoes()

    Catch
      supTrataErro(Err, Nothing)

    Finally
      ' This recordset is only used to test for the row, and it is closed here even when an
      ' earlier Exit Sub leaves the Try.
      If rs IsNot Nothing Then rs.Close()
    End Try
  End Sub

  Public Sub txtDsCadastro_Leave()
    Try
      If supValidaCampo(txtDsCadastro) = False Then Exit Sub

      If Not supCampoPreenchido(txtDsCadastro) Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Picks a cargo code from the Cargo search and writes the cargo text read for it into the field.
  ''' Cancelling leaves the text unchanged.
  ''' </summary>
  Public Sub txtdsCargoRespControle_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Cargo", "")


      If glbItemSelect <> "" Then
        ' glbItemSelect is converted to Short when it is stored in glfsqContrato.
        glfsqContrato = glbItemSelect
        txtdsCargoRespControle.Text = LeituraCargo(glfsqContrato)
        supVoltaCampo(txtdsCargoRespControle)
      Else
        supVoltaCampo(txtdsCargoRespControle)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  Public Sub txtdsCargoRespControle_Leave()
    Try
      If supValidaCampo(txtdsCargoRespControle) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub


  ''' <summary>
  ''' Runs supValidaCampo on each change of the text rather than on leaving the field.
  ''' </summary>
  Public Sub txtdsCargoRespEpoca_Change()
    Try
      If supValidaCampo(txtdsCargoRespEpoca) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Same cargo lookup as the other cargo buttons, here filling the cargo of the person responsible
  ''' at the time.
  ''' </summary>
  Public Sub txtdsCargoRespEpoca_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Cargo", "")

      If glbItemSelect <> "" Then
        glfsqContrato = glbItemSelect
        txtdsCargoRespEpoca.Text = LeituraCargo(glfsqContrato)
        supVoltaCampo(txtdsCargoRespEpoca)
      Else
        supVoltaCampo(txtdsCargoRespEpoca)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  ''' <summary>
  ''' Cargo lookup for the generation responsible; it shares glfsqContrato with the other cargo
  ''' buttons.
  ''' </summary>
  Public Sub txtdsCargoRespGeracao_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Cargo", "")

      If glbItemSelect <> "" Then
        glfsqContrato = glbItemSelect
        txtdsCargoRespGeracao.Text = LeituraCargo(glfsqContrato)
        supVoltaCampo(txtdsCargoRespGeracao)
      Else
        supVoltaCampo(txtdsCargoRespGeracao)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  Public Sub txtdsCargoRespGeracao_Leave()
    Try
      If supValidaCampo(txtdsCargoRespGeracao) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Cargo lookup for the holder's cargo.
  ''' </summary>
  Public Sub txtdsCargoTitular_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Cargo", "")

      If glbItemSelect <> "" Then
        glfsqContrato = glbItemSelect
        txtdsCargoTitular.Text = LeituraCargo(glfsqContrato)
        supVoltaCampo(txtdsCargoTitular)
      Else
        supVoltaCampo(txtdsCargoTitular)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  Public Sub txtdsCargoTitular_Leave()
    Try
      If supValidaCampo(txtdsCargoTitular) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub


  Public Sub txtdsObs_Leave()
    Try
      If supValidaCampo(txtdsObs) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Picks a person from the Pessoa search. The chosen code is stored in the global glbCdPessoa,
  ''' and that person's nmPessoa value is written into the field.
  ''' </summary>
  Public Sub txtnmContabilista_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Pessoa", "")

      If glbItemSelect <> "" Then
        glbCdPessoa = glbItemSelect
        txtnmContabilista.Text = BuscaInformacaoPessoa(CStr(glbCdPessoa), "nmPessoa")
        supVoltaCampo(txtnmContabilista)
      Else
        supVoltaCampo(txtnmContabilista)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub

  Public Sub txtnmContabilista_Leave()
    Try
      If supValidaCampo(txtnmContabilista) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Same Empresa lookup as mskCNPJ_ButtonClick, but it returns focus to the entity field, and its
  ''' Finally always restores the cursor.
  ''' </summary>
  Public Sub txtnmEntidade_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect
      glbTituloConsulta = "Entidade"
      glbNomeTabela = "Empresa"
      glbCampo = "NmEmpresa"
      glbNomeColunas = "[Entidade] "
      glbRetorno = "nmEmpresa tpInscricao nrInscricao"
      glbSQL = "SELECT * FROM Empresa "

      supConsultaTabela("", Nothing)

      If glbItemSelect <> "" Then
        txtnmEntidade.Text = supRetiraRetorno()
        glfTpInscricao = supRetiraRetorno()

        ' Uses the same mapping from Empresa type to combo index as the number lookup: 1 gives
        ' CNPJ, 2 gives CEI, and anything else gives CPF.
        If glfTpInscricao = 1 Then
          cboTpInscricao.ListIndex = 1

        ElseIf glfTpInscricao = 2 Then
          cboTpInscricao.ListIndex = 0

        Else
          cboTpInscricao.ListIndex = 2

        End If

        glfTpInscricao = cboTpInscricao.ListIndex
        formataInscricao()

        mskCNPJ.Text = glbItemSelect
        supVoltaCampo(txtnmEntidade)

      Else

        supVoltaCampo(txtnmEntidade)

        Exit Sub

      End If

      glbParametro = "0"
      glbParametro1 = "0"

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub


  ''' <summary>
  ''' Besides the common check, the entity name also goes through supCampoPreenchido when focus
  ''' leaves it.
  ''' </summary>
  Public Sub txtnmEntidade_Leave()
    Try
      If Not supValidaCampo(txtnmEntidade) Then Exit Sub
      If Not supCampoPreenchido(txtnmEntidade) Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  Public Sub txtnmPrestadora_Change()
    Try
      If supValidaCampo(txtnmPrestadora) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Person lookup for the control responsible, which also writes the global glbCdPessoa.
  ''' </summary>
  Public Sub txtnmRespControle_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Pessoa", "")

      If glbItemSelect <> "" Then
        glbCdPessoa = glbItemSelect
        txtnmRespControle.Text = BuscaInformacaoPessoa(CStr(glbCdPessoa), "nmPessoa")
        supVoltaCampo(txtnmRespControle)
      Else
        supVoltaCampo(txtnmRespControle)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  Public Sub txtnmRespControle_Leave()

    Try
      If supValidaCampo(txtnmRespControle) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Public Sub txtnmRespEpoca_Change()
    Try
      If supValidaCampo(txtnmRespEpoca) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub


  ''' <summary>
  ''' Person lookup for the person responsible at the time.
  ''' </summary>
  Public Sub txtnmRespEpoca_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Pessoa", "")

      If glbItemSelect <> "" Then
        glbCdPessoa = glbItemSelect
        txtnmRespEpoca.Text = BuscaInformacaoPessoa(CStr(glbCdPessoa), "nmPessoa")
        supVoltaCampo(txtnmRespEpoca)
      Else
        supVoltaCampo(txtnmRespEpoca)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub

  ''' <summary>
  ''' Person lookup for the generation responsible.
  ''' </summary>
  Public Sub txtnmRespGeracao_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Pessoa", "")

      If glbItemSelect <> "" Then
        glbCdPessoa = glbItemSelect
        txtnmRespGeracao.Text = BuscaInformacaoPessoa(CStr(glbCdPessoa), "nmPessoa")
        supVoltaCampo(txtnmRespGeracao)
      Else
        supVoltaCampo(txtnmRespGeracao)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try
  End Sub
  Public Sub txtnmRespGeracao_Leave()

    Try
      If supValidaCampo(txtnmRespGeracao) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub


  Public Sub txtnmRespPrestadora_Change()
    Try
      If supValidaCampo(txtnmRespPrestadora) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)

    End Try

  End Sub

  ''' <summary>
  ''' Person lookup for the service provider's responsible contact.
  ''' </summary>
  Public Sub txtnmRespPrestadora_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Pessoa", "")

      If glbItemSelect <> "" Then
        glbCdPessoa = glbItemSelect
        txtnmRespPrestadora.Text = BuscaInformacaoPessoa(CStr(glbCdPessoa), "nmPessoa")
        supVoltaCampo(txtnmRespPrestadora)
      Else
        supVoltaCampo(txtnmRespPrestadora)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub

  ''' <summary>
  ''' Person lookup for the holder.
  ''' </summary>
  Public Sub txtnmTitular_ButtonClick()
    Try
      glbNomeDatabase = ""
      glbConnect = glbDatabaseEmpresaODBC.Connect

      ConsultaTabela("Pessoa", "")

      If glbItemSelect <> "" Then
        glbCdPessoa = glbItemSelect
        txtnmTitular.Text = BuscaInformacaoPessoa(CStr(glbCdPessoa), "nmPessoa")
        supVoltaCampo(txtnmTitular)
      Else
        supVoltaCampo(txtnmTitular)
      End If

    Catch
      supTrataErro(Err, Nothing)

    Finally
      Screen6.MousePointer = MousePointerConstants.vbDefault

    End Try

  End Sub
  Public Sub txtnmTitular_Leave()

    Try
      If supValidaCampo(txtnmTitular) = False Then Exit Sub

    Catch
      supTrataErro(Err, Nothing)
    End Try

  End Sub

End Class
