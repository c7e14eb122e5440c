' Lets the user set an S/N local-income flag on each revenue of the current management unit and
' save it to the Receita table. The search button's Enter handler queries the revenues joined to
' their revenue nature, copies them into a 1-based array and enables saving. The grid is unbound
' and reads each cell from that array through the Fetch handler. Double-click and cell validation
' change the flag only in the array, so nothing reaches the database until Grava, which rewrites
' every row in one transaction and then closes the form.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Public Class frmRendaLocal
  ''' <summary>
  ''' Open only during the search and closed before that handler returns.
  ''' </summary>
  Private snpReceita As DAORecordset
  ''' <summary>
  ''' Holds the fill position during the search and the row index during Grava, so those two
  ''' handlers share it.
  ''' </summary>
  Private locContador As Short                                    'Controle de Leitura de Um Array
  Private locRegistro As Short
  ''' <summary>
  ''' Element 0 is never filled; grid row N maps to element N.
  ''' </summary>
  Private locRendaLocal() As typRendaLocal

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  Private Sub cmdBusca_Enter() Handles cmdBusca.Enter

    ' Enter also fires when focus passes over the button, so the query runs only when the button
    ' is the active control.
    If Me.ActiveControl6 Is cmdBusca Then
      locContador = 0
      glbSQL = ""
      glbSQL = glbSQL & " SELECT A.cdReceita, B.cdNaturezaReceita, B.dsDetalhadaNaturezaReceita, A.idRendaLocal FROM Receita A "
      glbSQL = glbSQL & "  INNER JOIN DATAVIEW_NATUREZA_RECEITA B ON A.idNaturezaReceita = B.idNaturezaReceita "
      glbSQL = glbSQL & " WHERE A.cdUnidadeGestora = " & glbcdUGArgumento & " "
      glbSQL = glbSQL & "ORDER BY B.cdNaturezaReceita "
      If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpReceita) = -1 Then
        If Not snpReceita.EOF Then
          ' MoveLast and then MoveFirst let RecordCount cover every row before it sizes the array
          ' and the grid.
          snpReceita.MoveLast(0)
          snpReceita.MoveFirst()
          ' Bounds are 0 to RecordCount: for 3 records the slots are 0..3 and rows fill 1..3.
          VB6ArrayMethods.Redim6(locRendaLocal, 0, snpReceita.RecordCount)
          trgRendaLocal.Rows = snpReceita.RecordCount
          For locRegistro = 1 To snpReceita.RecordCount
            locContador = locContador + 1
            ' A null flag becomes a single space, so Fetch shows an empty cell and the first
            ' double-click turns it into "S".
            locRendaLocal(locContador).idRendaLocal.Value = If(modRotinas.IsNull(snpReceita("idRendaLocal").Value), " ", snpReceita("idRendaLocal").Value)
            locRendaLocal(locContador).cdReceita = snpReceita("cdReceita").Value
            locRendaLocal(locContador).cdCategoriaEconomica = snpReceita("cdNaturezaReceita").Value
            locRendaLocal(locContador).dsCategoriaEconomica = snpReceita("dsDetalhadaNaturezaReceita").Value
            snpReceita.MoveNext()
          Next

          ' Equals RecordCount, because the array's upper bound was set from it.
          trgRendaLocal.Rows = VB6ArrayMethods.UBound6(locRendaLocal, 1)
          trgRendaLocal.RowIndex = 1
          trgRendaLocal.Refresh(0)


        Else
          ' With no rows the handler exits before Grava is enabled, so there is nothing to save.
          supSMsgBox("Não existem Receitas cadastradas!", vbInformation)
          snpReceita.Close()
          Screen6.MousePointer = MousePointerConstants.vbDefault
          Exit Sub
        End If
        snpReceita.Close()
        Screen6.MousePointer = MousePointerConstants.vbDefault
        sbbButtonBar.ButtonEnabled("Grava") = True
        ' Disabling the search stops a second load from overwriting edits that have not been
        ' saved.
        cmdBusca.Enabled = False
      End If
    End If

  End Sub
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Dim clsReceita As clsCadastroReceita
    Dim msgErro As String
    msgErro = ""
    ' Processes pending UI events, such as a cell edit still under validation, before the save
    ' reads the array.
    VB6Methods.DoEvents6()
    On Error GoTo Trata_Erro

    clsReceita = New clsCadastroReceita
    Screen6.MousePointer = MousePointerConstants.vbHourglass
    sugBeginTrans()

    ' Grid rows and array slots match one to one, so each row is looked up again by its cdReceita.
    For locContador = 1 To CShort(trgRendaLocal.Rows)

      If clsReceita.Dados.LoadFromSQL("SELECT * FROM Receita " & _
                                  "WHERE cdReceita = " & locRendaLocal(locContador).cdReceita, glbDatabaseMvtoODBC, 0, False) Then
      Else
        ' A failed load jumps to the error handler before the commit, so no later rows are
        ' processed.
        GoTo Trata_Erro
      End If
      clsReceita.Dados.FieldByName("idRendaLocal").AsString = UCase(locRendaLocal(locContador).idRendaLocal.Value)

      'altera tabela Classificador no banco de dados
      If clsReceita.Grava(msgErro) Then
      Else
        GoTo Trata_Erro
      End If

    Next

    ' Reached only after every row has loaded and saved.
    sugCommitTrans()
    Screen6.MousePointer = MousePointerConstants.vbDefault
    sbbButtonBar.ButtonEnabled("Grava") = False
    supFechaForm()
    Exit Sub
Trata_Erro:
    sugTrataMensagensSistema(msgErro)
  End Sub
  Private Sub Form_Load() Handles MyBase.Load

    supAtribuiPermissaoBotoes(Me)
    supCentralizaForm(Me)
    ' The global help context is switched to this screen's ID while help IDs are assigned to the
    ' controls, then put back.
    Dim objContextIDAnterior As Object = 0
    If objContextIDAnterior = 0 Then
      objContextIDAnterior = glbContextIDFuncao
    End If
    glbContextIDFuncao = 3958
    subPoeHelpContexIdObjetos(Me)
    glbContextIDFuncao = CInt(objContextIDAnterior)
    ' Allocates slot 0 only, so the array exists while the grid shows no rows.
    VB6ArrayMethods.Redim6(locRendaLocal, 0, 0)
    trgRendaLocal.Rows = 0

  End Sub
  Private Sub trgRendaLocal_CellChange() Handles trgRendaLocal.CellChange
    supTGCellChange(trgRendaLocal)
  End Sub
  Private Sub trgRendaLocal_ColumnChange() Handles trgRendaLocal.ColumnChange

    ' Forces the current column back to 1, the flag column, so Case 1 is the branch that runs.
    trgRendaLocal.ColumnIndex = 1
    Select Case trgRendaLocal.ColumnIndex
      Case 1
        ' Concatenates the digit onto the form's ID; a form ID of 3958 would give 39581.
        trgRendaLocal.HelpContextID = HelpContextID & 1
      Case 2
        trgRendaLocal.HelpContextID = 2
      Case 3
        trgRendaLocal.HelpContextID = 3
      Case 4
        trgRendaLocal.HelpContextID = 4
    End Select

  End Sub
  Private Sub trgRendaLocal_DblClick() Handles trgRendaLocal.DblClick

    ' Cycle: "" becomes " ", then " " becomes "S" because it is not "S", and after that the value
    ' flips between "S" and "N".
    If locRendaLocal(trgRendaLocal.RowIndex).idRendaLocal.Value = "" Then
      locRendaLocal(trgRendaLocal.RowIndex).idRendaLocal.Value = " "
    Else
      locRendaLocal(trgRendaLocal.RowIndex).idRendaLocal.Value = If(locRendaLocal(trgRendaLocal.RowIndex).idRendaLocal.Value = "S", "N", "S")
    End If

    trgRendaLocal.Refresh(0)

  End Sub
  Private Sub trgRendaLocal_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgRendaLocal.Fetch

    Select Case Col
      Case 1
        ' The row number indexes the array directly, which is why slot 0 stays empty.
        Value = Trim(locRendaLocal(Row).idRendaLocal.Value)
      Case 2
        Value = Trim(locRendaLocal(Row).cdReceita)
      Case 3
        Value = Trim(locRendaLocal(Row).cdCategoriaEconomica)
      Case 4
        Value = Trim(locRendaLocal(Row).dsCategoriaEconomica)
    End Select

  End Sub
  Private Sub trgRendaLocal_Enter() Handles trgRendaLocal.Enter
    supTGGotFocus(trgRendaLocal)
  End Sub
  Private Sub trgRendaLocal_RowInsert(ByVal Row As Integer) Handles trgRendaLocal.RowInsert

    ' Inserting a row does not add an array element; focus is handed to the button bar instead.
    supVoltaCampo(sbbButtonBar)


  End Sub
  Private Sub trgRendaLocal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgRendaLocal.KeyDown

    Select Case supTGKeyDown(trgRendaLocal, KeyCode, Shift)
      ' supTGKeyDown returns 800 or 900 on some keys; both send focus to the button bar.
      Case 800
        supVoltaCampo(sbbButtonBar)

      Case 900
        supVoltaCampo(sbbButtonBar)

    End Select

  End Sub
  Private Sub trgRendaLocal_KeyPress(ByRef KeyAscii As Short) Handles trgRendaLocal.KeyPress
    supTGKeyPress(trgRendaLocal, KeyAscii)
  End Sub
  Private Sub trgRendaLocal_Leave() Handles trgRendaLocal.Leave

    'voltando o foco para o SUTrueDBGrid
    If supTGLostFocus(trgRendaLocal) = 1 Then
      supVoltaCampo(trgRendaLocal)
    End If

  End Sub
  Private Sub trgRendaLocal_RowChange() Handles trgRendaLocal.RowChange
    supTGRowChange(trgRendaLocal)
  End Sub
  Private Sub trgRendaLocal_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRendaLocal.CellValidate


    Select Case Col
      Case 1
        ' Only S or N is accepted, in either case and with surrounding spaces ignored.
        If UCase(Trim(Value)) <> "N" And
           UCase(Trim(Value)) <> "S" Then
          supSMsgBox("M0000 - Indicador de Renda Local Inválido!", vbInformation)
          ' Sends Home to move the caret to the start of the cell, and Cancel keeps the user in
          ' the cell.
          modRotinas.SendKeys("{HOME}", False)
          Cancel = True
        Else
          ' Stores the value upper-cased so the "S" comparison in the double-click handler
          ' matches.
          locRendaLocal(Row).idRendaLocal.Value = UCase(Value)
        End If

    End Select

  End Sub
End Class
