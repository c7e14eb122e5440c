' Shows and edits three years of monthly accumulated collection values stored in table
' ArrecadacaoAcumulada, laid out as a grid of twelve month cells plus a total for each year row.
' On load, InicializaValores seeds 36 zero rows when the table is empty, and then CarregaValores
' fills the grid from the table, so the seeding has to run first. Leaving a month cell recomputes
' that row's total. The Grava button writes all 36 cells back as UPDATEs in one transaction, logs
' the change and closes the form. Any other button-bar event imports monthly net revenue from
' older per-year databases into the grid; those values reach the table only when Grava is pressed
' afterwards.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Partial Public Class frmArrecadacaoAcumulada
  Inherits SUForm

  ''' <summary>
  ''' One control array per month plus txtTotal, each holding three masked cells. The index into
  ''' every array is the year row, the same index used for lblAno, so txtMaio(1) and lblAno(1)
  ''' belong to one row.
  ''' </summary>
  Public txtTotal As VB6ControlArray(Of SUMask)
  Public txtDezembro As VB6ControlArray(Of SUMask)
  Public txtNovembro As VB6ControlArray(Of SUMask)
  Public txtOutubro As VB6ControlArray(Of SUMask)
  Public txtSetembro As VB6ControlArray(Of SUMask)
  Public txtAgosto As VB6ControlArray(Of SUMask)
  Public txtJulho As VB6ControlArray(Of SUMask)
  Public txtJunho As VB6ControlArray(Of SUMask)
  Public txtMaio As VB6ControlArray(Of SUMask)
  Public txtAbril As VB6ControlArray(Of SUMask)
  Public txtMarco As VB6ControlArray(Of SUMask)
  Public txtFevereiro As VB6ControlArray(Of SUMask)
  Public txtJaneiro As VB6ControlArray(Of SUMask)
  ''' <summary>
  ''' Year captions, one per row. Their numeric value is the DtAnoMovimento key used when rows are
  ''' inserted, updated and imported.
  ''' </summary>
  Public lblAno As VB6ControlArray(Of SULabel)

  ''' <summary>
  ''' Recordset for the import query. subImportarReceitasAnteriores2 opens it and
  ''' CarregaValoresReceitaAnterior reads it record by record, so the two share its cursor position.
  ''' </summary>
  Dim snpImportarReceita As DAORecordset
  Dim locAbriuBase As Boolean

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    txtTotal = New VB6ControlArray(Of SUMask)(New SUMask() {txtTotal_002, txtTotal_001, txtTotal_000})
    txtDezembro = New VB6ControlArray(Of SUMask)(New SUMask() {txtDezembro_002, txtDezembro_001, txtDezembro_000})
    txtNovembro = New VB6ControlArray(Of SUMask)(New SUMask() {txtNovembro_002, txtNovembro_001, txtNovembro_000})
    txtOutubro = New VB6ControlArray(Of SUMask)(New SUMask() {txtOutubro_002, txtOutubro_001, txtOutubro_000})
    txtSetembro = New VB6ControlArray(Of SUMask)(New SUMask() {txtSetembro_002, txtSetembro_001, txtSetembro_000})
    txtAgosto = New VB6ControlArray(Of SUMask)(New SUMask() {txtAgosto_002, txtAgosto_001, txtAgosto_000})
    txtJulho = New VB6ControlArray(Of SUMask)(New SUMask() {txtJulho_002, txtJulho_001, txtJulho_000})
    txtJunho = New VB6ControlArray(Of SUMask)(New SUMask() {txtJunho_002, txtJunho_001, txtJunho_000})
    txtMaio = New VB6ControlArray(Of SUMask)(New SUMask() {txtMaio_002, txtMaio_001, txtMaio_000})
    txtAbril = New VB6ControlArray(Of SUMask)(New SUMask() {txtAbril_002, txtAbril_001, txtAbril_000})
    txtMarco = New VB6ControlArray(Of SUMask)(New SUMask() {txtMarco_002, txtMarco_001, txtMarco_000})
    txtFevereiro = New VB6ControlArray(Of SUMask)(New SUMask() {txtFevereiro_002, txtFevereiro_001, txtFevereiro_000})
    txtJaneiro = New VB6ControlArray(Of SUMask)(New SUMask() {txtJaneiro_002, txtJaneiro_001, txtJaneiro_000})
    lblAno = New VB6ControlArray(Of SULabel)(New SULabel() {lblAno_002, lblAno_001, lblAno_000})
    MyBase.ObjectIsInitializing = False
  End Sub

  ''' <summary>
  ''' Fills the grid by position. Records come sorted by year and then month, and the nested loop
  ''' takes twelve consecutive records for each of the three rows. The table's first three years in
  ''' ascending order are therefore the ones shown, and each group of twelve must hold one year's
  ''' months. Each row's caption comes from the first record of its group. With years A&lt;B&lt;C in
  ''' the table, row 0 shows A, row 1 shows B and row 2 shows C.
  ''' </summary>
  Private Sub CarregaValores()

    Dim vAno As Short
    Dim vMes As Short

    '================================================================
    ' Carrega os dados da ARRECADAÇÃO ACUMULADA
    '================================================================
    glbSQL = "SELECT  * FROM ArrecadacaoAcumulada ORDER BY DtAnoMovimento, dtMesMovimento"
    ' On a False result from supCreateRecordset the grid is left as it is and only the pointer is
    ' reset. On success the result is read through glbSnapShot.
    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
    End If
    ' Positions on the earliest year's first month, which becomes row 0.
    glbSnapShot.MoveFirst()
    For vAno = 0 To 2
      lblAno(vAno).Caption = glbSnapShot("dtAnoMovimento").Value
      For vMes = 1 To 12
        ' Each record fills only the cell of the month it carries. Its position inside its group
        ' of twelve therefore does not matter, as long as the group belongs to one year.
        If glbSnapShot("dtMesMovimento").Value = 1 Then
          txtJaneiro(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 2 Then
          txtFevereiro(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 3 Then
          txtMarco(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 4 Then
          txtAbril(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 5 Then
          txtMaio(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 6 Then
          txtJunho(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 7 Then
          txtJulho(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 8 Then
          txtAgosto(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 9 Then
          txtSetembro(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 10 Then
          txtOutubro(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 11 Then
          txtNovembro(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        If glbSnapShot("dtMesMovimento").Value = 12 Then
          txtDezembro(vAno).Text = Format6(glbSnapShot("VlArrecadado").Value, "#,###,###,###,##0.00")
        End If
        ' Advances once per inner iteration whatever month matched, so each pass of the outer loop
        ' consumes exactly twelve records.
        glbSnapShot.MoveNext()
      Next
    Next
    ' The totals below read only the cells, so the recordset can be closed first.
    glbSnapShot.Close()
    ' A row total is the sum of the twelve displayed texts through CDec, re-shown with the same
    ' pattern as the month cells, so it always matches what the cells display. For example, cells
    ' of 100 and 250.5 with ten zeros give 350.50.
    txtTotal(0).Text = CDec(txtJaneiro(0).Text) + CDec(txtFevereiro(0).Text) + CDec(txtMarco(0).Text) + CDec(txtAbril(0).Text) + CDec(txtMaio(0).Text) + CDec(txtJunho(0).Text) + CDec(txtJulho(0).Text) + CDec(txtAgosto(0).Text) + CDec(txtSetembro(0).Text) + CDec(txtOutubro(0).Text) + CDec(txtNovembro(0).Text) + CDec(txtDezembro(0).Text)
    txtTotal(0).Text = Format6(txtTotal(0).Text, "#,###,###,###,##0.00")
    txtTotal(1).Text = CDec(txtJaneiro(1).Text) + CDec(txtFevereiro(1).Text) + CDec(txtMarco(1).Text) + CDec(txtAbril(1).Text) + CDec(txtMaio(1).Text) + CDec(txtJunho(1).Text) + CDec(txtJulho(1).Text) + CDec(txtAgosto(1).Text) + CDec(txtSetembro(1).Text) + CDec(txtOutubro(1).Text) + CDec(txtNovembro(1).Text) + CDec(txtDezembro(1).Text)
    txtTotal(1).Text = Format6(txtTotal(1).Text, "#,###,###,###,##0.00")
    txtTotal(2).Text = CDec(txtJaneiro(2).Text) + CDec(txtFevereiro(2).Text) + CDec(txtMarco(2).Text) + CDec(txtAbril(2).Text) + CDec(txtMaio(2).Text) + CDec(txtJunho(2).Text) + CDec(txtJulho(2).Text) + CDec(txtAgosto(2).Text) + CDec(txtSetembro(2).Text) + CDec(txtOutubro(2).Text) + CDec(txtNovembro(2).Text) + CDec(txtDezembro(2).Text)
    txtTotal(2).Text = Format6(txtTotal(2).Text, "#,###,###,###,##0.00")

  End Sub

  ''' <summary>
  ''' The order of the calls matters. InicializaValores seeds an empty table before CarregaValores
  ''' reads it back, so a first run shows three years of zero values.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load

      '================================================================
      ' Inicialização padrão de telas
      '================================================================
      glbContextIDFuncao = Me.HelpContextID
      subPoeHelpContexIdObjetos(Me)
      supTornaLabelTransparente(Me)
      supAtribuiPermissaoBotoes(Me)
      supCentralizaForm(Me)

      '================================================================
      ' Inicializa os textBox com 0
      '================================================================
      InicializaValores()

      '================================================================
      ' Carrega os dados da ARRECADAÇÃO ACUMULADA
      '================================================================
      CarregaValores()

      ' Marks the form so that the first Paint after loading runs the one-time block in
      ' Form_Paint.
      Me.Tag = "#LIMPAR#"

  End Sub

  ''' <summary>
  ''' Paint fires many times. Clearing the tag before calling supLimpaForm makes the block run only
  ''' once per load.
  ''' </summary>
  Private Sub Form_Paint() Handles MyBase.Paint


    '================================================================
    ' Apos o Load da tela faz uma limpeza geral
    '================================================================
    If Me.Tag = "#LIMPAR#" Then
      Me.Tag = ""
      supLimpaForm(Me)
      ' From here on the form receives key events before the focused control does.
      Me.KeyPreview = True
    End If

  End Sub

  ''' <summary>
  ''' Seeds the table only when it is empty; if a TOP 1 query returns any record, nothing is
  ''' written. Otherwise the three rows are captioned with the three years before the movement year
  ''' and every cell is set to "0". Then one INSERT for each year and month, 36 in all, writes those
  ''' values inside a single transaction.
  ''' </summary>
  Private Sub InicializaValores()

    Dim vAno As Short
    Dim vMes As Short

    '================================================================
    ' Verifica se já existe as bases com os meses e ano, 
    ' se não existir inicializa com zero
    '================================================================
    glbSQL = "SELECT TOP 1 * FROM ArrecadacaoAcumulada "
    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
      Screen6.MousePointer = MousePointerConstants.vbDefault
      Exit Sub
    End If
    ' Any existing record counts as already seeded, and the method then only closes the snapshot
    ' at Fim.
    If Not glbSnapShot.EOF Then
      GoTo Fim
    End If

    For vAno = 0 To 2
      ' Row indexes 0, 1 and 2 map to the year of glbDtMovimento minus 3, minus 2 and minus 1. For
      ' movement year Y the captions read Y-3, Y-2, Y-1, the same ascending order that
      ' CarregaValores relies on.
      lblAno(vAno).Caption = Year(VariaveisGlobais.glbDtMovimento) - 3 + vAno
      txtJaneiro(vAno).Text = "0"
      txtFevereiro(vAno).Text = "0"
      txtMarco(vAno).Text = "0"
      txtAbril(vAno).Text = "0"
      txtMaio(vAno).Text = "0"
      txtJunho(vAno).Text = "0"
      txtJulho(vAno).Text = "0"
      txtAgosto(vAno).Text = "0"
      txtSetembro(vAno).Text = "0"
      txtOutubro(vAno).Text = "0"
      txtNovembro(vAno).Text = "0"
      txtDezembro(vAno).Text = "0"
    Next

    '================================================================
    ' Grava os meses no banco
    '================================================================
    On Error GoTo LeituraErro

    If glbPlataforma = 1 Then
    End If
    ' The transaction starts before the first INSERT, so a failure in any of the 36 statements can
    ' be rolled back as a whole.
    sugBeginTrans()

    For vAno = 0 To 2
      For vMes = 1 To 12
        glbSQL = "INSERT INTO ArrecadacaoAcumulada ("
        glbSQL = glbSQL & "DtAnoMovimento, "
        glbSQL = glbSQL & "DtMesMovimento, "
        glbSQL = glbSQL & "VlArrecadado "
        glbSQL = glbSQL & ") VALUES ("
        ' The year key comes from the caption just set, through Val and CInt. It therefore matches
        ' the key that later UPDATEs build from the same caption.
        glbSQL = glbSQL & CInt(Val(lblAno(vAno).Caption)) & ", "
        glbSQL = glbSQL & vMes & ", "
        ' Every cell was just set to "0", and Val of that is 0, so each seeded VlArrecadado is
        ' zero.
        Select Case vMes
          Case 1
            glbSQL = glbSQL & Val(txtJaneiro(vAno).Text)
          Case 2
            glbSQL = glbSQL & Val(txtFevereiro(vAno).Text)
          Case 3
            glbSQL = glbSQL & Val(txtMarco(vAno).Text)
          Case 4
            glbSQL = glbSQL & Val(txtAbril(vAno).Text)
          Case 5
            glbSQL = glbSQL & Val(txtMaio(vAno).Text)
          Case 6
            glbSQL = glbSQL & Val(txtJunho(vAno).Text)
          Case 7
            glbSQL = glbSQL & Val(txtJulho(vAno).Text)
          Case 8
            glbSQL = glbSQL & Val(txtAgosto(vAno).Text)
          Case 9
            glbSQL = glbSQL & Val(txtSetembro(vAno).Text)
          Case 10
            glbSQL = glbSQL & Val(txtOutubro(vAno).Text)
          Case 11
            glbSQL = glbSQL & Val(txtNovembro(vAno).Text)
          Case 12
            glbSQL = glbSQL & Val(txtDezembro(vAno).Text)
        End Select
        glbSQL = glbSQL & ")"
        ' The INSERT runs through the same helper used for queries. A False result rolls back
        ' every row inserted so far and skips the commit.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
          sugRollback()
          GoTo Fim
        End If
      Next
    Next

    sugCommitTrans()

' Fim is reached after success, when the table already had data, after a rollback, or from the
' error handler; each path closes the current glbSnapShot.
Fim:
    glbSnapShot.Close()
    Exit Sub
LeituraErro:
    Screen6.MousePointer = MousePointerConstants.vbDefault

    ' supVerificaErro decides what happens next. A result of 1 retries the statement that raised
    ' the error; 2 runs supLimpaForm and leaves through Fim; any other value falls through to End
    ' Sub.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
        Resume Fim
    End Select

  End Sub

  ''' <summary>
  ''' Writes every cell back as 36 UPDATEs, each keyed by the row's caption year and the month
  ''' number. They run in one transaction together with the activity log entry. An UPDATE changes
  ''' only records already in the table, so a caption year with no records there has no effect.
  ''' </summary>
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

    Dim vAno As Short
    Dim vMes As Short

    ' Lets pending window messages be processed before the save starts.
    DoEvents6()

    On Error GoTo LeituraErro

    '================================================================
    ' Esta verificação é necessária pelo fato de que os componentes
    ' SUMask alteram o mousepointer para default sempre que retorna um
    ' KeyPass.
    '================================================================
    Screen6.MousePointer = MousePointerConstants.vbHourglass
    '================================================================
    ' Salva os dados da Arrecadação Acumulada
    '================================================================
    If glbPlataforma = 1 Then
    End If
    sugBeginTrans()
    ' Year rows form the outer loop and months the inner loop, the same order the seeding INSERTs
    ' use.
    For vAno = 0 To 2
      For vMes = 1 To 12
        '================================================================
        ' Comando SQL para atualizar a tabela
        '================================================================
        glbSQL = "UPDATE ArrecadacaoAcumulada SET "
        Select Case vMes
          Case 1
            ' Cells hold grouped, two-decimal display text. Each value is therefore passed through
            ' supConverteNumeroFormatoAmericano before it is concatenated into the SQL as the
            ' numeric literal.
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtJaneiro(vAno).Text)
          Case 2
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtFevereiro(vAno).Text)
          Case 3
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtMarco(vAno).Text)
          Case 4
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtAbril(vAno).Text)
          Case 5
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtMaio(vAno).Text)
          Case 6
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtJunho(vAno).Text)
          Case 7
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtJulho(vAno).Text)
          Case 8
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtAgosto(vAno).Text)
          Case 9
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtSetembro(vAno).Text)
          Case 10
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtOutubro(vAno).Text)
          Case 11
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtNovembro(vAno).Text)
          Case 12
            glbSQL = glbSQL & "VlArrecadado = " & supConverteNumeroFormatoAmericano(txtDezembro(vAno).Text)
        End Select
        ' CInt(Val(caption)) yields the same integer key that InicializaValores inserted for that
        ' row.
        glbSQL = glbSQL & " WHERE DtAnoMovimento = " & CInt(Val(lblAno(vAno).Caption))
        glbSQL = glbSQL & " AND   DtMesMovimento = " & vMes
        ' A failed UPDATE rolls back all updates made so far. Fim then only restores the mouse
        ' pointer, and the form stays open with its values.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
          sugRollback()
          GoTo Fim
        End If
      Next
    Next
    '================================================================
    ' Grava o log de atividades
    '================================================================
    glbFuncao = Me.Caption
    glbServico = "Alteração: de valores "
    ' The log entry is written inside the same transaction, before the commit. If funIncluiLog
    ' returns False, the method returns without reaching sugCommitTrans.
    If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
      Exit Sub
    End If
    sugCommitTrans()
    sbbButtonBar.ButtonEnabled("Grava") = False
    supFechaForm()
Fim:
    Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub
LeituraErro:
    Screen6.MousePointer = MousePointerConstants.vbDefault

    ' A result of 1 retries the failing statement. A result of 2 calls supLimpaForm. With 2 or any
    ' other value the method ends without passing through Fim.
    Select Case supVerificaErro(Err)
      Case 1
        Resume

      Case 2
        supLimpaForm(Me)
    End Select

  End Sub

  ''' <summary>
  ''' Every other button-bar event starts the import; parEvento is not examined.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

    subImportarReceitasAnteriores2()

  End Sub

  ''' <summary>
  ''' Every month cell uses the same three handlers. KeyDown passes the key to
  ''' supVerificaTeclasEspeciais, KeyPress filters the typed character through supInputNumerico, and
  ''' Leave reformats the cell and refreshes its row total.
  ''' </summary>
  Private Sub txtAbril_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtAbril(Index), KeyCode)
  End Sub

  Private Sub txtAbril_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtAbril(Index), KeyAscii)
  End Sub

  ''' <summary>
  ''' Recomputes only the total of row Index, from all twelve cells of that row, after
  ''' supFormataConteudo has run on the edited cell. It then applies the display pattern to both the
  ''' total and the edited cell. For example, typing 1500 into April of a row whose other cells are
  ''' zero makes both the cell and txtTotal show 1500 with two decimals and grouping.
  ''' </summary>
  Private Sub txtAbril_Leave(ByRef Index As Short)
    supFormataConteudo(txtAbril(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtAbril(Index).Text = Format6(txtAbril(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtAgosto_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtAgosto(Index), KeyCode)
  End Sub

  Private Sub txtAgosto_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtAgosto(Index), KeyAscii)
  End Sub

  Private Sub txtAgosto_Leave(ByRef Index As Short)
    supFormataConteudo(txtAgosto(Index))
    ' CDec is applied to every cell of the row, not just the edited one, so each cell in the row
    ' must hold text that converts to a number.
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtAgosto(Index).Text = Format6(txtAgosto(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtDezembro_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtDezembro(Index), KeyCode)
  End Sub

  Private Sub txtDezembro_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtDezembro(Index), KeyAscii)
  End Sub

  Private Sub txtDezembro_Leave(ByRef Index As Short)
    supFormataConteudo(txtDezembro(Index))
    ' Because the sum always reads all twelve cells, leaving any month of a row gives the same
    ' total.
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtDezembro(Index).Text = Format6(txtDezembro(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtFevereiro_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtFevereiro(Index), KeyCode)
  End Sub

  Private Sub txtFevereiro_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtFevereiro(Index), KeyAscii)
  End Sub

  Private Sub txtFevereiro_Leave(ByRef Index As Short)
    supFormataConteudo(txtFevereiro(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtFevereiro(Index).Text = Format6(txtFevereiro(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtJaneiro_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtJaneiro(Index), KeyCode)
  End Sub

  Private Sub txtJaneiro_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtJaneiro(Index), KeyAscii)
  End Sub

  ''' <summary>
  ''' January works the same way. Its Leave handler recomputes the row total and reformats the
  ''' edited cell, and it also has a MouseUp handler that the other months lack.
  ''' </summary>
  Private Sub txtJaneiro_Leave(ByRef Index As Short)
    supFormataConteudo(txtJaneiro(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtJaneiro(Index).Text = Format6(txtJaneiro(Index).Text, "#,###,###,###,##0.00")
  End Sub

  ''' <summary>
  ''' Clearing the selection length after a click leaves no highlighted text in the January cell.
  ''' Only January cells do this.
  ''' </summary>
  Private Sub txtJaneiro_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    txtJaneiro(Index).TextBox.SelLength = 0
  End Sub

  Private Sub txtJulho_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtJulho(Index), KeyCode)
  End Sub

  Private Sub txtJulho_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtJulho(Index), KeyAscii)
  End Sub

  Private Sub txtJulho_Leave(ByRef Index As Short)
    supFormataConteudo(txtJulho(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtJulho(Index).Text = Format6(txtJulho(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtJunho_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtJunho(Index), KeyCode)
  End Sub

  Private Sub txtJunho_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtJunho(Index), KeyAscii)
  End Sub

  Private Sub txtJunho_Leave(ByRef Index As Short)
    supFormataConteudo(txtJunho(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtJunho(Index).Text = Format6(txtJunho(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtMaio_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtMaio(Index), KeyCode)
  End Sub

  Private Sub txtMaio_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtMaio(Index), KeyAscii)
  End Sub

  Private Sub txtMaio_Leave(ByRef Index As Short)
    supFormataConteudo(txtMaio(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtMaio(Index).Text = Format6(txtMaio(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtMarco_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtMarco(Index), KeyCode)
  End Sub

  Private Sub txtMarco_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtMarco(Index), KeyAscii)
  End Sub

  Private Sub txtMarco_Leave(ByRef Index As Short)
    supFormataConteudo(txtMarco(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtMarco(Index).Text = Format6(txtMarco(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtNovembro_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtNovembro(Index), KeyCode)
  End Sub

  Private Sub txtNovembro_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtNovembro(Index), KeyAscii)
  End Sub

  Private Sub txtNovembro_Leave(ByRef Index As Short)
    supFormataConteudo(txtNovembro(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtNovembro(Index).Text = Format6(txtNovembro(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtOutubro_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtOutubro(Index), KeyCode)
  End Sub

  Private Sub txtOutubro_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtOutubro(Index), KeyAscii)
  End Sub

  Private Sub txtOutubro_Leave(ByRef Index As Short)
    supFormataConteudo(txtOutubro(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtOutubro(Index).Text = Format6(txtOutubro(Index).Text, "#,###,###,###,##0.00")
  End Sub

  Private Sub txtSetembro_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(txtSetembro(Index), KeyCode)
  End Sub

  Private Sub txtSetembro_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
    supInputNumerico(txtSetembro(Index), KeyAscii)
  End Sub

  Private Sub txtSetembro_Leave(ByRef Index As Short)
    supFormataConteudo(txtSetembro(Index))
    txtTotal(Index).Text = CDec(txtJaneiro(Index).Text) + CDec(txtFevereiro(Index).Text) + CDec(txtMarco(Index).Text) + CDec(txtAbril(Index).Text) + CDec(txtMaio(Index).Text) + CDec(txtJunho(Index).Text) + CDec(txtJulho(Index).Text) + CDec(txtAgosto(Index).Text) + CDec(txtSetembro(Index).Text) + CDec(txtOutubro(Index).Text) + CDec(txtNovembro(Index).Text) + CDec(txtDezembro(Index).Text)
    txtTotal(Index).Text = Format6(txtTotal(Index).Text, "#,###,###,###,##0.00")
    txtSetembro(Index).Text = Format6(txtSetembro(Index).Text, "#,###,###,###,##0.00")
  End Sub

  ''' <summary>
  ''' Asks for confirmation, then goes through the three rows in order. For each row it takes the
  ''' year from the caption and looks up that year's database with fugBuscaCaminhoDiretorioBases. It
  ''' then builds the query with subCarregarReceitaAnterior and runs it into snpImportarReceita. A
  ''' row whose query returns data is overwritten on screen, and its year is recorded in a
  ''' one-column container for the closing message. The imported values are only displayed; they
  ''' reach the table when Grava is pressed.
  ''' </summary>
  Private Sub subImportarReceitasAnteriores2()

    Dim vContador As Short
    Dim vYearMovimento As clsContainer : vYearMovimento = New clsContainer
    Dim vYearValores As New clsContainer
    Dim vAno As String = ""
    Dim vTexto As String = ""
    Dim vMes As String = ""

    On Error GoTo DeuErro2

    ' Cria arquivo temporario para armazenar os periodos que serão importados
    vYearMovimento.AddField("AnoImportado", enuContainerDataType.tpInteger)
    '
    ' Pergunta se deseja realmente importar de outros Sistemas
    '
    If supFMsgBox("Deseja importar receitas anteriores?", 36) = 6 Then ' 6 = vbYes

      '
      ' Loop para leitura dos Bases passadas na tela. Só até 3 anos
      '
      Do While vContador < 3
        '
        ' Flag para preenchimento  caso begin tran ja tenha sido setado
        locAbriuBase = False

        ' Abre todas as bases existentes com os anos existentes em LblAno
        vAno = lblAno(vContador).Caption
        ' The counter advances before the row is loaded, so CarregaValoresReceitaAnterior receives
        ' 1 to 3. It subtracts one to reach the row whose caption was just read.
        vContador = vContador + 1

        ' A row is skipped when its caption is empty or when fugBuscaCaminhoDiretorioBases returns
        ' False.
        If vAno <> "" Then
          '
          ' Busca o nome da base correspondente ao ano de execução da tela
          '
          If fugBuscaCaminhoDiretorioBases(Val(vAno), vTexto, vMes, "") Then
            ' This only sets glbSQL; the next statement executes it.
            subCarregarReceitaAnterior(vAno)

            ' On failure the method jumps to DeuErro2, which releases the container without
            ' showing any message. Rows loaded in earlier iterations stay on screen.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDynaset, glbPlataforma, snpImportarReceita) Then
              sugRollback()
              GoTo DeuErro2
            End If

            ' Carrega os valores mensais da base, caso existam
            If Not snpImportarReceita.EOF Then
              ' Atribui os totais da base para a tela
              CarregaValoresReceitaAnterior(vContador)

              ' A year is recorded only when its query returned at least one record, so the
              ' container lists years in row order.
              vYearMovimento.Insert()
              vYearMovimento.FieldByName("AnoImportado").AsInteger = Val(vAno)
            End If

          End If

        End If

      Loop

    End If

      ' Exibe na mensagem as bases carregadas
      If vYearMovimento.Count > 0 Then
        ' Builds the list by prefixing each year with a comma and then dropping the first
        ' character. Years A and B give ",A,B", then "A,B", shown as "Base(s) importada(s):
        ' (A,B)".
        vYearMovimento.MoveFirst()
        vAno = ""

        Do Until vYearMovimento.EOF
          vAno = vAno & "," & vYearMovimento.FieldByName("AnoImportado").AsInteger
          vYearMovimento.MoveNext()

        Loop

        ' Remove a vírgula inicial
        vAno = Mid(vAno, 2, Len6(vAno))
        vAno = "Base(s) importada(s): (" & vAno & ")"
        supSMsgBox(vAno, vbInformation)
      Else
        supSMsgBox("Nenhuma base importada.", vbInformation)
      End If


    vYearMovimento = Nothing

    Exit Sub

' Errors raised anywhere after On Error also land here, and the method ends with no message.
DeuErro2:
    vYearMovimento = Nothing

  End Sub

  ''' <summary>
  ''' Copies twelve consecutive import records into row parContador-1, placing each one by its
  ''' month, and sets the row caption to the year the query carries. Each cell gets Arrecadacao
  ''' minus Deducao. Arrecadacao is the collected amount plus the same deduction columns that make
  ''' up Deducao, so the difference is the summed vlReceitaArrecadada. For example, 1000 collected
  ''' with 150 of deductions gives Arrecadacao 1150 and Deducao 150, so the cell shows 1,000.00.
  ''' </summary>
  Private Sub CarregaValoresReceitaAnterior(ByVal parContador As Short)

    Dim vAnoAnterior As Short
    Dim vMes As Short

    vAnoAnterior = parContador - 1

    lblAno(vAnoAnterior).Caption = snpImportarReceita("dtAnoMovimento").Value

    For vMes = 1 To 12
      If snpImportarReceita("dtMesMovimento").Value = 1 Then
        txtJaneiro(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 2 Then
        txtFevereiro(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 3 Then
        txtMarco(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 4 Then
        txtAbril(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 5 Then
        txtMaio(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 6 Then
        txtJunho(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 7 Then
        txtJulho(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 8 Then
        txtAgosto(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 9 Then
        txtSetembro(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 10 Then
        txtOutubro(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 11 Then
        txtNovembro(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      ElseIf snpImportarReceita("dtMesMovimento").Value = 12 Then
        txtDezembro(vAnoAnterior).Text = Format6(snpImportarReceita("Arrecadacao").Value - snpImportarReceita("Deducao").Value, "#,###,###,###,##0.00")

      End If

      ' Advances once per iteration whatever month matched, so exactly twelve records are consumed
      ' in the month order of the query.
      snpImportarReceita.MoveNext()

    Next

    ' Recomputes all three row totals, so both the imported row and untouched rows end up
    ' consistent with their cells.
    txtTotal(0).Text = CDec(txtJaneiro(0).Text) + CDec(txtFevereiro(0).Text) + CDec(txtMarco(0).Text) + CDec(txtAbril(0).Text) + CDec(txtMaio(0).Text) + CDec(txtJunho(0).Text) + CDec(txtJulho(0).Text) + CDec(txtAgosto(0).Text) + CDec(txtSetembro(0).Text) + CDec(txtOutubro(0).Text) + CDec(txtNovembro(0).Text) + CDec(txtDezembro(0).Text)
    txtTotal(0).Text = Format6(txtTotal(0).Text, "#,###,###,###,##0.00")
    txtTotal(1).Text = CDec(txtJaneiro(1).Text) + CDec(txtFevereiro(1).Text) + CDec(txtMarco(1).Text) + CDec(txtAbril(1).Text) + CDec(txtMaio(1).Text) + CDec(txtJunho(1).Text) + CDec(txtJulho(1).Text) + CDec(txtAgosto(1).Text) + CDec(txtSetembro(1).Text) + CDec(txtOutubro(1).Text) + CDec(txtNovembro(1).Text) + CDec(txtDezembro(1).Text)
    txtTotal(1).Text = Format6(txtTotal(1).Text, "#,###,###,###,##0.00")
    txtTotal(2).Text = CDec(txtJaneiro(2).Text) + CDec(txtFevereiro(2).Text) + CDec(txtMarco(2).Text) + CDec(txtAbril(2).Text) + CDec(txtMaio(2).Text) + CDec(txtJunho(2).Text) + CDec(txtJulho(2).Text) + CDec(txtAgosto(2).Text) + CDec(txtSetembro(2).Text) + CDec(txtOutubro(2).Text) + CDec(txtNovembro(2).Text) + CDec(txtDezembro(2).Text)
    txtTotal(2).Text = Format6(txtTotal(2).Text, "#,###,###,###,##0.00")

  End Sub

  ''' <summary>
  ''' Only builds, in glbSQL, the monthly revenue query for year parAno's database; the caller runs
  ''' it. The result has one record per month found in SaldoReceita, ordered by month, and repeats
  ''' the year as the literal column dtAnoMovimento.
  ''' </summary>
  Private Sub subCarregarReceitaAnterior(ByVal parAno As Integer)

    Dim vDbAnterior As String

    ' The database name is glbPrefixoSql without its last three characters, then the year from its
    ' third character onward, then _CPE, the full year and .dbo. For a four-digit year YYYY this
    ' gives the prefix stem, the year's last two digits, _CPE, and YYYY.
    vDbAnterior = Mid(glbPrefixoSql, 1, Len6(glbPrefixoSql) - 3) & Mid(parAno, 3, 4) & "_CPE" & parAno & ".dbo."

    glbSQL = "SELECT " & parAno & " dtAnoMovimento,SR.dtMesMovimento"
    glbSQL = glbSQL & " ,SUM(SR.vlReceitaArrecadada + SR.vlDedRenuncia + SR.vlDedRestituicao +"
    glbSQL = glbSQL & "      SR.vlDedDescontoConcedido + SR.vlDedCompensacao + SR.vlDedOutrasDeducoes + "
    glbSQL = glbSQL & "      SR.vlDedFundeb +   SR.vlDedRetificacao) AS Arrecadacao"
    glbSQL = glbSQL & " ,SUM(SR.vlDedRenuncia + SR.vlDedRestituicao + SR.vlDedDescontoConcedido + "
    glbSQL = glbSQL & " SR.vlDedCompensacao + SR.vlDedOutrasDeducoes + SR.vlDedFUNDEB + SR.vlDedRetificacao) AS Deducao"
    glbSQL = glbSQL & " FROM " & vDbAnterior & "Receita R"
    glbSQL = glbSQL & " INNER JOIN " & vDbAnterior & "SaldoReceita SR ON R.cdReceita = SR.cdReceita"

    ' From 2014 on, the inner join keeps only receitas whose idNaturezaReceita has a matching row
    ' in DATAVIEW_NATUREZA_RECEITA. Earlier years sum over every receita joined to SaldoReceita.
    If parAno >= 2014 Then
      glbSQL = glbSQL & " INNER JOIN  " & vDbAnterior & "DATAVIEW_NATUREZA_RECEITA dwNatRec ON dwNatRec.idNaturezaReceita = R.idNaturezaReceita"
    End If

    ' Ordering by month hands CarregaValoresReceitaAnterior its records in month order; it reads
    ' twelve of them.
    glbSQL = glbSQL & " GROUP BY SR.dtMesMovimento order by SR.dtMesMovimento"

  End Sub

End Class
