' Maintains the set of codes stored in table importacaoVerbasProcBloqueio through two list boxes:
' lstProcesso shows the codes already in the table and lstTipoProcesso shows every Verba row not
' yet in it. Mostra_TipoProcesso fills both lists from the database. The user moves entries
' between them by double-click, Enter or drag and drop, which changes only the lists in memory.
' Grava then replaces the whole table, inside one transaction, with the codes parsed back from
' lstProcesso; Exclui empties the table and Imprime prints a report of the stored rows.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports Microsoft.Win32
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms
Public Class clrVerbasBloqueio
    Inherits SUControlador
    ''' <summary>
    ''' Set True by a left mouse-down on either list and cleared on click, mouse-up and drop;
    ''' MouseMove starts a drag only while it is True.
    ''' </summary>
    Private locBotao1 As Short
    ''' <summary>
    ''' The toolbar, double-click and key handlers return at once while this is nonzero; Grava
    ''' resets it to 0 on both its success and error paths.
    ''' </summary>
    Private locProcessando As Short
    Private locLerFichaFinanceira As Short

#Region "Inicializações"
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region

    ''' <summary>
    ''' Reloads both lists from the database, discarding any moves not yet saved.
    ''' </summary>
    Private Sub optBloqueioAfast_Click()
        On Error GoTo TrataErro

        Mostra_TipoProcesso(2)

Exit Sub
TrataErro:
    Call supTrataErro(Err, Nothing)
End Sub
    Private Sub optBloqueioFalta_Click()
        On Error GoTo TrataErro

        Mostra_TipoProcesso(1)

Exit Sub
TrataErro:
    Call supTrataErro(Err, Nothing)
End Sub
    Public Overloads Sub sbbButtonBar_Exclui()
        If locProcessando Then
            Exit Sub
        End If

        If Not supPermiteExclusao(Form, False, True) Then
            Exit Sub
        End If

        On Error GoTo L1

        ' The hourglass is set before the confirmation prompt; if the user declines, L4 restores
        ' the pointer and still closes the form, with nothing deleted.
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supConfirmaExclusao() Then
            GoTo L4
        End If

        ' Authorization is checked only after the user has confirmed.
        If Not supVerificaAutorizacao(CType(Me.sbbButtonBar.Menu, Object), "Exclui") Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()

        ' No WHERE clause, so every row is removed whatever the lists show.
        glbSQL = "DELETE from importacaoVerbasProcBloqueio "

        If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssqlLerLeitura, glbPlataforma) Then GoTo L1

        Call supCommitTrans()

        Call supLimpaForm(Form)
L4:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Call supFechaForm(Form)
        Exit Sub

L1:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' supVerificaErro chooses the recovery: 1 retries the failing statement with Resume, 2
        ' clears the form, and any other value just leaves the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
        End Select
    End Sub
    ''' <summary>
    ''' Saves lstProcesso as the full content of importacaoVerbasProcBloqueio: old rows are deleted
    ''' and one row is inserted per entry within one transaction, so after commit the table matches
    ''' the list.
    ''' </summary>
    Public Overloads Sub sbbButtonBar_Grava()

        If locProcessando Then
            Exit Sub
        End If

        If Not supPermiteGravacao(Form, False, True) Then
            Exit Sub
        End If

        On Error GoTo L1

        If Not supVerificaAutorizacao(CType(Me.sbbButtonBar.Menu, Object), "Grava") Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Deleting before reinserting makes the save a replacement rather than a merge, so codes
        ' moved back to lstTipoProcesso disappear from the table.
        glbSQL = "DELETE from importacaoVerbasProcBloqueio "

        If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssqlLerLeitura, glbPlataforma) Then
            GoTo L1
        End If

        Dim locContador As Short
        ' An empty lstProcesso runs no iterations, so saving it leaves the table empty.
        For locContador = 0 To lstProcesso.ListCount - 1
            glbSQL = "INSERT INTO importacaoVerbasProcBloqueio ("
            glbSQL &= "cdverba )"
            glbSQL &= "VALUES ("
            ' Recovers the code from the entry text built by Mostra_TipoProcesso: for "  7 -
            ' Name", InStr finds "-" at 5, Mid takes characters 1 to 4 ("  7 "), Trim gives "7"
            ' and CShort gives 7. Text without "-" gives Mid a length of -1, which raises an error
            ' that goes to L1.
            glbSQL &= CShort(Trim(Mid(lstProcesso.List(locContador), 1, (InStr(lstProcesso.List(locContador), "-") - 1))))
            glbSQL &= ")"

            If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssqlLerLeitura, glbPlataforma) Then
                GoTo L1
            End If
        Next locContador

        Call supCommitTrans()

        ' Runs only after the commit; clears the stored filter results for these two codes through
        ' modFILTRO.
        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 31)
        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 32)
        locProcessando = 0
        Call supLimpaForm(Form)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Call supFechaForm(Form)
        Exit Sub

L1:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        locProcessando = 0

        ' Reached from any failing step, including a single insert, after the pointer and the flag
        ' are reset.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
        End Select
    End Sub
    Public Overloads Sub sbbButtonBar_Imprime()
        On Error GoTo TrataErro

        If locProcessando Then
            Exit Sub
        End If

        ' Save and delete stay disabled while the report is built and are re-enabled once it
        ' returns.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Call Imprime_VerbasBloqueadas()

        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = True

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Overloads Sub sbbButtonBar_Limpa()
        On Error GoTo TrataErro

        If locProcessando Then
            Exit Sub
        End If

        ' Limpa_Form re-enables both buttons, so they end up enabled after this handler.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Call Limpa_Form()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub cmdOK_Click()
        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Call supVoltaCampo(Form)

        ' Permission-based enabling of Grava and Exclui applies only when the form caption is
        ' "Verba"; otherwise their state is left as it was.
        If Form.Text = "Verba" Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        End If

        sbbButtonBar.Buttons("Limpa").Enabled = True

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub Form_Load()
        Call ajustaPropriedadesPadrao(Form)

        locLerFichaFinanceira = True

        ' Errors from here on are ignored, so a failed query at load leaves the lists empty or
        ' half-filled instead of stopping the form.
        On Error Resume Next

        Call Limpa_Form()
        Call Mostra_TipoProcesso(1)
    End Sub
    Private Sub Imprime_VerbasBloqueadas()
        On Error GoTo TrataErro
        Dim reg As DAORecordset

        ' Same join as Mostra_TipoProcesso but with no ORDER BY, so rows print in whatever order
        ' the database returns them.
        If Not supCreateRecordSet("Select importacaoVerbasProcBloqueio.cdVerba, Verba.dsVerba " _
                            & "from importacaoVerbasProcBloqueio, Verba " _
                            & " Where importacaoVerbasProcBloqueio.cdVerba = Verba.CdVerba", 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssqlLerLeituraEscrita, glbPlataforma, reg) Then Exit Sub

        ' With no stored rows, only a message is shown and no report is started.
        If reg.EOF Then
            Call supSMsgBox("Nenhum registro selecionado", vbExclamation)
        Else
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The header carries three <@...@> fields: company name, an empty field and the
            ' reference date as month/year.
            If supInicializaRelatorio(91, "<@" & glbNomeEmpresa & "@><@" & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                While Not reg.EOF
                    ' Each detail line has the code in column 1, a blank column 2 and the
                    ' description in column 3.
                    glbColunas(1).dsTexto = reg("cdVerba").value
                    glbColunas(2).dsTexto = " "
                    glbColunas(3).dsTexto = reg("DsVerba").value
                    supMontaImprimeLinhaDetalhe()
                    reg.MoveNext()
                End While

                Call supFinalizaRelatorio(Nothing)
            End If
        End If

        reg.Close()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Empties both lists without touching the database, so a Grava right after it would save an
    ''' empty set.
    ''' </summary>
    Private Sub Limpa_Form()
        On Error GoTo TrataErro

        lstTipoProcesso.Clear()
        lstProcesso.Clear()

        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = True

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_Click()
        On Error GoTo TrataErro


        ' A plain click ends any drag in progress; Drag(2) is the VB6 end-drag action, issued only
        ' in the desktop environment.
        locBotao1 = False

        If supAmbienteDesktop Then
            CType(lstProcesso, Object).Drag(2)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_DblClick()
        On Error GoTo TrataErro
        Dim intIndex As Short

        If locProcessando Then
            Exit Sub
        End If

        ' The index is read before adding, so the removal targets the entry that was just copied
        ' to the other list.
        intIndex = lstProcesso.ListIndex
        lstTipoProcesso.AddItem(lstProcesso.Text, -1)
        lstProcesso.RemoveItem(intIndex)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        On Error GoTo TrataErro

        ' Source is not consulted; any drop here pulls the selected entries of lstTipoProcesso
        ' into lstProcesso.
        Call Move_TipoProcesso_Processo()

        If supAmbienteDesktop Then
            CType(lstProcesso, Object).Drag(2)
        End If

        locBotao1 = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro

        If locProcessando Then
            Exit Sub
        End If

        ' Enter is the keyboard counterpart of dragging the selected entries into lstTipoProcesso.
        If KeyCode = Keys.Return Then
            Call Move_Processo_TipoProcesso()
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        If Button = MouseButtonConstants.vbLeftButton Then
            locBotao1 = True
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        ' The drag starts on the first move while the left button is held, so a click without
        ' movement never begins one.
        If locBotao1 = True AndAlso supAmbienteDesktop Then
            CType(lstProcesso, Object).Drag(DragConstants.vbBeginDrag)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        locBotao1 = False

        If supAmbienteDesktop Then
            CType(lstProcesso, Object).Drag(2)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_Click()
        On Error GoTo TrataErro

        locBotao1 = False

        If supAmbienteDesktop Then
            CType(lstProcesso, Object).Drag(2)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_DblClick()

        On Error GoTo TrataErro
        Dim intIndex As Short

        If locProcessando Then
            Exit Sub
        End If

        intIndex = lstTipoProcesso.ListIndex
        lstProcesso.AddItem(lstTipoProcesso.Text, -1)
        lstTipoProcesso.RemoveItem(intIndex)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        ' A drop here moves the selected entries of lstProcesso into lstTipoProcesso.
        Call Move_Processo_TipoProcesso()

        If supAmbienteDesktop Then
            CType(lstProcesso, Object).Drag(2)
        End If

        locBotao1 = False

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo TrataErro

        If locProcessando Then
            Exit Sub
        End If

        ' Enter moves the selected entries of lstTipoProcesso into lstProcesso.
        If KeyCode = Keys.Return Then
            Call Move_TipoProcesso_Processo()
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        If Button = MouseButtonConstants.vbLeftButton Then
            locBotao1 = True
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        If locBotao1 = True AndAlso supAmbienteDesktop Then
            CType(lstTipoProcesso, Object).Drag(DragConstants.vbBeginDrag)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub lstTipoProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        On Error GoTo TrataErro

        locBotao1 = False

        If supAmbienteDesktop Then
            CType(lstTipoProcesso, Object).Drag(2)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Fills lstProcesso with the stored codes joined to their Verba description and
    ''' lstTipoProcesso with the Verba codes not stored, each sorted by code. An entry is the code
    ''' right-aligned to three characters by the @@@ format, then " - " and the description: 7 with
    ''' "Name" gives "  7 - Name".
    ''' </summary>
    Private Sub Mostra_TipoProcesso(ByVal parTipoBloqueio As Short)
        On Error GoTo TrataErro
        Dim reg As DAORecordset

        glbSQL = "Select importacaoVerbasProcBloqueio.cdVerba, Verba.dsVerba " _
               & "from importacaoVerbasProcBloqueio, Verba "
        glbSQL &= " Where importacaoVerbasProcBloqueio.cdVerba = Verba.CdVerba"
        glbSQL &= " Order By importacaoVerbasProcBloqueio.cdVerba"

        ' If this query fails, the lists are left as they were; they are cleared only after it
        ' succeeds.
        If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssqlLerLeituraEscrita, glbPlataforma, reg) Then Exit Sub

        lstTipoProcesso.Clear()
        lstProcesso.Clear()

        While Not reg.EOF
            lstProcesso.AddItem(VB6Methods.Format6(reg("cdVerba").value, "@@@", 0, 0) & " - " & reg("DsVerba").value, -1)
            reg.MoveNext()
        End While

        ' The NOT IN subquery keeps the two lists disjoint, which the move routines rely on when
        ' they match entries by text.
        glbSQL = "SELECT cdVerba, dsVerba FROM Verba"
        glbSQL &= " Where "
        glbSQL &= " cdVerba not in"
        glbSQL &= " (SELECT cdVerba from importacaoVerbasProcBloqueio)"
        glbSQL &= " Order By cdVerba"

        ' A failure here leaves lstProcesso filled and lstTipoProcesso empty.
        If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssqlLerLeituraEscrita, glbPlataforma, reg) Then Exit Sub

        While Not reg.EOF
            lstTipoProcesso.AddItem(VB6Methods.Format6(reg("cdVerba").value, "@@@", 0, 0) & " - " & reg("DsVerba").value, -1)
            reg.MoveNext()
        End While
        reg.Close()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Copies the selected entries to the end of lstTipoProcesso and only then removes them,
    ''' because removing inside the first loop would shift indexes that are still to be visited.
    ''' </summary>
    Private Sub Move_Processo_TipoProcesso()

        Dim intOrigem As Short
        Dim intDestino As Short

        For intOrigem = 0 To lstProcesso.ListCount - 1
            If lstProcesso.Selected(intOrigem) Then
                lstTipoProcesso.AddItem(lstProcesso.List(intOrigem), -1)
            End If
        Next intOrigem

        ' For each destination entry, the first source entry with equal text is removed and the
        ' inner scan stops at once, so shifted indexes are never reused. Example: source A,B,C
        ' with A and C selected and an empty destination: pass one adds A,C; pass two removes A,
        ' then C, leaving B.
        For intDestino = 0 To lstTipoProcesso.ListCount - 1
            For intOrigem = 0 To lstProcesso.ListCount - 1
                If lstTipoProcesso.List(intDestino) = lstProcesso.List(intOrigem) Then
                    lstProcesso.RemoveItem(intOrigem)
                    Exit For
                End If
            Next intOrigem
        Next intDestino

    End Sub
    ''' <summary>
    ''' Mirror of Move_Processo_TipoProcesso, moving the selected entries of lstTipoProcesso into
    ''' lstProcesso with the same copy-then-remove passes.
    ''' </summary>
    Private Sub Move_TipoProcesso_Processo()
        Dim intOrigem As Short
        Dim intDestino As Short

        For intOrigem = 0 To lstTipoProcesso.ListCount - 1
            If lstTipoProcesso.Selected(intOrigem) Then
                lstProcesso.AddItem(lstTipoProcesso.List(intOrigem), -1)
            End If
        Next intOrigem

        For intDestino = 0 To lstProcesso.ListCount - 1
            For intOrigem = 0 To lstTipoProcesso.ListCount - 1
                If lstProcesso.List(intDestino) = lstTipoProcesso.List(intOrigem) Then
                    lstTipoProcesso.RemoveItem(intOrigem)
                    Exit For
                End If
            Next intOrigem
        Next intDestino
    End Sub

    ''' <summary>
    ''' Bound WithEvents so the toolbar and list events reach the handlers above.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents lstProcesso As ISUListBox
    Public WithEvents lstTipoProcesso As ISUListBox
End Class
