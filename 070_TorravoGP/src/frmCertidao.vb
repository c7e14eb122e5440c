' Keeps no screen logic of its own: each control event is passed to a same-named method on a
' clrCertidao controller, which does the actual work. The controller is built on first use by the
' Controlador property. It receives the form itself plus references to the masked inputs, option
' buttons, grids, tab strip, combo boxes and button bar, so it reads and changes those controls
' directly. ByRef arguments are passed straight through, so values the controller assigns to
' Cancel, Value, KeyAscii, NextTab or PreviousTab go back to the raising control.
' ObjectIsInitializing is True only while InitializeComponent runs.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmCertidao
    Implements ISUFormControlado(Of clrCertidao)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first event needs the controller,
    ''' and only the property assigns it, so one instance is reused afterwards.
    ''' </summary>
    Private glfControlador As clrCertidao

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Lazily creates the controller on first read and returns the cached one afterwards, so every
    ''' handler below shares one controller and its state. Use this property rather than
    ''' CriaAssociaControlador, which builds a fresh, uncached controller on every call.
    ''' </summary>
    Public Overloads ReadOnly Property Controlador() As clrCertidao Implements ISUFormControlado(Of clrCertidao).Controlador
        Get
            If glfControlador Is Nothing Then
                ' Whichever event fires first triggers creation here, so construction happens at
                ' that moment rather than when the form is built.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrCertidao Implements ISUFormControlado(Of clrCertidao).CriaAssociaControlador
        ' Me goes to the constructor, and the object initializer then copies the control
        ' references into the controller after the constructor returns. The constructor itself
        ' therefore sees these members still unset.
        Return New clrCertidao(Me) _
            With {.chkExceto = chkExceto,
                  .mskDtDe = mskDtDe,
                  .mskdtAte = mskdtAte,
                  .mskNrCertidao = mskNrCertidao,
                  .mskCdTexto = mskCdTexto,
                  .mskcdTextoGrade = mskcdTextoGrade,
                  .optNroInformado = optNroInformado,
                  .tgrAto = tgrAto,
                  .tgrDocto = tgrDocto,
                  .tgrEfetiv = tgrEfetiv,
                  .picTabs = picTabs,
                  .cboClassificacao = cboClassificacao,
                  .sbbButtonBar = sbbButtonBar,
                  .cboEmiteGrade = cboEmiteGrade,
                  .optNroAutomatico = optNroAutomatico,
                  .picAto = picAto,
                  .picEfetividade = picEfetividade,
                  .picDocto = picDocto}
    End Function

    ''' <summary>
    ''' Like every handler below, this only forwards to the controller method of the same name, so
    ''' behaviour changes belong in clrCertidao.
    ''' </summary>
    Private Sub chkExceto_Click() Handles chkExceto.Click
        Controlador.chkExceto_Click()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef and passed on ByRef, so a value the controller assigns to it goes back
    ''' to picTabs.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    Private Sub tgrDocto_CellChange() Handles tgrDocto.CellChange
        Controlador.tgrDocto_CellChange()
    End Sub

    Private Sub tgrDocto_Click() Handles tgrDocto.Click
        Controlador.tgrDocto_Click()
    End Sub

    Private Sub tgrDocto_ButtonClick() Handles tgrDocto.ButtonClick
        Controlador.tgrDocto_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, Col and Value are all ByRef. Whatever the controller assigns to Value is what flows
    ''' back to tgrDocto from this Fetch event.
    ''' </summary>
    Private Sub tgrDocto_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrDocto.Fetch
        Controlador.tgrDocto_Fetch(Row, Col, Value)
    End Sub

    Private Sub tgrDocto_Enter() Handles tgrDocto.Enter
        Controlador.tgrDocto_Enter()
    End Sub

    ''' <summary>
    ''' Row is ByVal here, unlike in Fetch and CellValidate, so the controller cannot change it for
    ''' the grid.
    ''' </summary>
    Private Sub tgrDocto_RowInsert(ByVal Row As Integer) Handles tgrDocto.RowInsert
        Controlador.tgrDocto_RowInsert(Row)
    End Sub

    Private Sub tgrDocto_RowDelete(ByVal Row As Integer) Handles tgrDocto.RowDelete
        Controlador.tgrDocto_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a replacement key code set by the controller is what tgrDocto receives
    ''' back.
    ''' </summary>
    Private Sub tgrDocto_KeyPress(ByRef KeyAscii As Short) Handles tgrDocto.KeyPress
        Controlador.tgrDocto_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrDocto_RowChange() Handles tgrDocto.RowChange
        Controlador.tgrDocto_RowChange()
    End Sub

    ''' <summary>
    ''' A True assigned to Cancel in the controller carries back to tgrDocto through the ByRef
    ''' chain, together with any change to Value.
    ''' </summary>
    Private Sub tgrDocto_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDocto.CellValidate
        Controlador.tgrDocto_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub tgrEfetiv_CellChange() Handles tgrEfetiv.CellChange
        Controlador.tgrEfetiv_CellChange()
    End Sub

    Private Sub tgrEfetiv_Click() Handles tgrEfetiv.Click
        Controlador.tgrEfetiv_Click()
    End Sub

    Private Sub tgrEfetiv_ButtonClick() Handles tgrEfetiv.ButtonClick
        Controlador.tgrEfetiv_ButtonClick()
    End Sub

    ''' <summary>
    ''' Same ByRef pattern as tgrDocto_Fetch, but routed to the controller's tgrEfetiv methods.
    ''' </summary>
    Private Sub tgrEfetiv_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrEfetiv.Fetch
        Controlador.tgrEfetiv_Fetch(Row, Col, Value)
    End Sub

    Private Sub tgrEfetiv_Enter() Handles tgrEfetiv.Enter
        Controlador.tgrEfetiv_Enter()
    End Sub

    Private Sub tgrEfetiv_RowInsert(ByVal Row As Integer) Handles tgrEfetiv.RowInsert
        Controlador.tgrEfetiv_RowInsert(Row)
    End Sub

    Private Sub tgrEfetiv_RowDelete(ByVal Row As Integer) Handles tgrEfetiv.RowDelete
        Controlador.tgrEfetiv_RowDelete(Row)
    End Sub

    Private Sub tgrEfetiv_KeyPress(ByRef KeyAscii As Short) Handles tgrEfetiv.KeyPress
        Controlador.tgrEfetiv_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrEfetiv_RowChange() Handles tgrEfetiv.RowChange
        Controlador.tgrEfetiv_RowChange()
    End Sub

    ''' <summary>
    ''' Cancel and Value flow back to tgrEfetiv exactly as in tgrDocto_CellValidate.
    ''' </summary>
    Private Sub tgrEfetiv_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrEfetiv.CellValidate
        Controlador.tgrEfetiv_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub tgrAto_CellChange() Handles tgrAto.CellChange
        Controlador.tgrAto_CellChange()
    End Sub

    Private Sub tgrAto_Click() Handles tgrAto.Click
        Controlador.tgrAto_Click()
    End Sub

    Private Sub tgrAto_ButtonClick() Handles tgrAto.ButtonClick
        Controlador.tgrAto_ButtonClick()
    End Sub

    Private Sub tgrAto_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrAto.Fetch
        Controlador.tgrAto_Fetch(Row, Col, Value)
    End Sub

    Private Sub tgrAto_Enter() Handles tgrAto.Enter
        Controlador.tgrAto_Enter()
    End Sub

    Private Sub tgrAto_RowInsert(ByVal Row As Integer) Handles tgrAto.RowInsert
        Controlador.tgrAto_RowInsert(Row)
    End Sub

    Private Sub tgrAto_RowDelete(ByVal Row As Integer) Handles tgrAto.RowDelete
        Controlador.tgrAto_RowDelete(Row)
    End Sub

    Private Sub tgrAto_KeyPress(ByRef KeyAscii As Short) Handles tgrAto.KeyPress
        Controlador.tgrAto_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrAto_RowChange() Handles tgrAto.RowChange
        Controlador.tgrAto_RowChange()
    End Sub

    ''' <summary>
    ''' Same ByRef pass-through for tgrAto, so all three grids follow one validation contract.
    ''' </summary>
    Private Sub tgrAto_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrAto.CellValidate
        Controlador.tgrAto_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub cboClassificacao_Leave() Handles cboClassificacao.Leave
        Controlador.cboClassificacao_Leave()
    End Sub

    ''' <summary>
    ''' parEvento is forwarded unchanged, and any matching on its text happens inside the
    ''' controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub

    Private Sub mskcdTextoGrade_ButtonClick() Handles mskcdTextoGrade.ButtonClick
        Controlador.mskcdTextoGrade_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        ' Reading Controlador here may be what creates the controller, if no control event has
        ' fired yet.
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub mskcdTextoGrade_Leave() Handles mskcdTextoGrade.Leave
        Controlador.mskcdTextoGrade_Leave()
    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    Private Sub mskNrCertidao_Leave() Handles mskNrCertidao.Leave
        Controlador.mskNrCertidao_Leave()
    End Sub

    Private Sub optNroAutomatico_Click() Handles optNroAutomatico.Click
        Controlador.optNroAutomatico_Click()
    End Sub

    Private Sub optNroInformado_Click() Handles optNroInformado.Click
        Controlador.optNroInformado_Click()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both ByRef, so values the controller assigns to either return to
    ''' picTabs when the handler ends.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub
End Class
