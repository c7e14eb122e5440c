' Windows form whose event handlers do no work themselves: each forwards its event, with its
' arguments, to a clrEmissaoRPA controller. The controller is built on first use and receives
' references to the form's date fields, grids, check box, option buttons, tab strip, code field
' and button bar. From then on, it reads and drives those controls directly. InitializeComponents
' must run before the controller exists, because the controller keeps whatever control references
' the fields hold at that moment.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmEmissaoRPA
   Implements SULibrary.ISUFormControlado(Of clrEmissaoRPA)

#Region "Variaveis"

   ''' <summary>
   ''' Backing field for Controlador. It stays Nothing until the first read of that property, then
   ''' holds the same controller for the life of the form.
   ''' </summary>
   Private glfControlador As clrEmissaoRPA

#End Region

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      MyBase.ObjectIsInitializing = True
      InitializeComponent()
      MyBase.ObjectIsInitializing = False
   End Sub

#Region "Interface ISUFormControlado"

   ''' <summary>
   ''' Lazy accessor used by every handler, so the first event or call that reaches it builds the
   ''' controller. Later reads return the cached instance, and CriaAssociaControlador is not called
   ''' again here.
   ''' </summary>
   Public ReadOnly Property Controlador As clrEmissaoRPA Implements ISUFormControlado(Of clrEmissaoRPA).Controlador
      Get
         If glfControlador Is Nothing Then
            glfControlador = CriaAssociaControlador()
         End If
         Return glfControlador
      End Get
   End Property

   Public Function CriaAssociaControlador() As clrEmissaoRPA Implements SULibrary.ISUFormControlado(Of clrEmissaoRPA).CriaAssociaControlador
      ' Each call builds a new controller from the form and copies the control fields into it as
      ' they stand. If this ran before InitializeComponent, the copied references would be
      ' Nothing.
      Return New clrEmissaoRPA(Me) With {.mskDtDe = Me.mskDtDe,
                                         .mskdtAte = Me.mskdtAte,
                                         .trgReimpressao = Me.trgReimpressao,
                                         .trgEntidade = Me.trgEntidade,
                                         .chkReimpressao = Me.chkReimpressao,
                                         .txtObservacoes = Me.txtObservacoes,
                                         .optSimula = Me.optSimula,
                                         .optAtualiza = Me.optAtualiza,
                                         .picTabs = Me.picTabs,
                                         .mskcd = Me.mskcd,
                                         .sbbButtonBar = Me.sbbButtonBar,
                                         .picEmissaoRat = Me.picEmissaoRat,
                                         .picReimpressaoRAT = Me.picReimpressaoRAT}
   End Function

#End Region

#Region "Eventos"

   ''' <summary>
   ''' Every handler below has the same one-line shape. A change to event behaviour belongs in the
   ''' matching controller method, not here.
   ''' </summary>
   Private Sub chkReimpressao_Leave() Handles chkReimpressao.Leave
      Controlador.chkReimpressao_Leave()
   End Sub

   Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
      Controlador.mskcd_ButtonClick()
   End Sub

   Private Sub mskcd_Leave() Handles mskcd.Leave
      Controlador.mskcd_Leave()
   End Sub

   Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
      Controlador.mskDtAte_ButtonClick()
   End Sub

   Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
      Controlador.mskDtDe_ButtonClick()
   End Sub

   Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
      Controlador.sbbButtonBar_Imprime()
   End Sub

   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Controlador.sbbButtonBar_Limpa()
   End Sub

   Private Sub Form_Load()
      Controlador.Form_Load()
   End Sub

   Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
      Controlador.MskDtAte_Leave()
   End Sub

   Private Sub mskDtDe_Enter() Handles mskDtDe.Enter
      Controlador.mskDtDe_Enter()
   End Sub

   Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
      Controlador.mskDtDe_Leave()
   End Sub

   ''' <summary>
   ''' PreviousTab is passed by reference. A value the controller assigns to it reaches this
   ''' handler's caller only if the controller's own parameter is also ByRef.
   ''' </summary>
   Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
      Controlador.picTabs_Click(PreviousTab)
   End Sub

   Private Sub trgEntidade_ButtonClick() Handles trgEntidade.ButtonClick
      Controlador.trgEntidade_ButtonClick()
   End Sub

   Private Sub trgEntidade_ColumnChange() Handles trgEntidade.ColumnChange
      Controlador.trgEntidade_ColumnChange()
   End Sub

   ''' <summary>
   ''' Row, Col and Value are forwarded by reference, so the controller can fill Value for the
   ''' requested cell.
   ''' </summary>
   Private Sub trgEntidade_Fetch(ByRef Row As Int32, ByRef Col As Short, ByRef Value As String)
      Controlador.trgEntidade_Fetch(Row, Col, Value)
   End Sub

   Private Sub trgEntidade_Enter() Handles trgEntidade.Enter
      Controlador.trgEntidade_Enter()
   End Sub

   Private Sub trgEntidade_RowInsert(ByVal Row As Int32) Handles trgEntidade.RowInsert
      Controlador.trgEntidade_RowInsert(Row)
   End Sub

   Private Sub trgEntidade_RowDelete(ByVal Row As Int32) Handles trgEntidade.RowDelete
      Controlador.trgEntidade_RowDelete(Row)
   End Sub

   ''' <summary>
   ''' Cancel and Value go to the controller by reference. This lets the controller's validation
   ''' result flow back to the grid.
   ''' </summary>
   Private Sub trgEntidade_CellValidate(ByRef Row As Int32, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
      Controlador.trgEntidade_CellValidate(Row, Col, Value, Cancel)
   End Sub

   Private Sub trgReimpressao_CellChange() Handles trgReimpressao.CellChange
      Controlador.trgReimpressao_CellChange()
   End Sub

   Private Sub trgReimpressao_Fetch(ByRef Row As Int32, ByRef Col As Int16, ByRef Value As String)
      Controlador.trgReimpressao_Fetch(Row, Col, Value)
   End Sub

   Private Sub trgReimpressao_Enter() Handles trgReimpressao.Enter
      Controlador.trgReimpressao_Enter()
   End Sub

   Private Sub trgReimpressao_CellValidate(ByRef Row As Int32, ByRef Col As Int16, ByRef Value As String, ByRef Cancel As Boolean)
      Controlador.trgReimpressao_CellValidate(Row, Col, Value, Cancel)
   End Sub

#End Region

#Region "Eventos da Tab"

   ''' <summary>
   ''' NextTab and Cancel are forwarded by reference, which lets the controller veto or redirect a
   ''' tab change before it happens.
   ''' </summary>
   Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
      Controlador.picTabs_Changing(NextTab, Cancel)
   End Sub

#End Region

End Class
