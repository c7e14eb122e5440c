''' <summary>
''' Forwards the user's actions on an organization-chart screen to a clrOrganograma controller,
''' which does the work. The controller is created lazily on first use of Controlador and gets
''' references to this form's inputs, grid, button bar and navigation buttons, so it reads and
''' changes the screen directly. Each event handler calls the same-named controller method, and
''' ByRef arguments pass the grid's and key-press values both ways. The only handler that does more
''' is the grid's Enter, which sets a help context ID before forwarding.
''' </summary>
Public Class frmOrganograma
#Region "VB6FormDefaultDeclarations"
    Implements SULibrary.ISUFormControlado(Of clrOrganograma)

    ''' <summary>
    ''' Cached controller, Nothing until the first read of Controlador, then reused by every
    ''' handler.
    ''' </summary>
    Private glfControlador As clrOrganograma = Nothing

    ''' <summary>
    ''' Shadows hides any inherited member of this name, so code that sees the form through its base
    ''' type does not get this property.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador() As clrOrganograma Implements SULibrary.ISUFormControlado(Of clrOrganograma).Controlador
        Get
            ' The first event to arrive creates the controller, so no handler needs a separate
            ' setup step.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Public, so a direct call builds another controller that is not stored in glfControlador and
    ''' does not receive the form's events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrOrganograma Implements SULibrary.ISUFormControlado(Of clrOrganograma).CriaAssociaControlador

        ' The initializer sets these members after the constructor returns, so clrOrganograma's
        ' constructor cannot use them yet. The controls passed are whatever the fields hold at
        ' that moment.
        Return New clrOrganograma(Me) With {.mskcdOrganograma = mskcdOrganograma, _
            .chkPrincipal = chkPrincipal, _
            .chkVincularTodosLocais = chkVincularTodosLocais, _
            .mskDtPrincipalDe = mskDtPrincipalDe, _
            .mskcdIndicadorFuncional = mskcdIndicadorFuncional, _
            .txtDsOrganograma = txtDsOrganograma, _
            .mskDtPrincipalAte = mskDtPrincipalAte, _
            .sbbButtonBar = sbbButtonBar, _
            .txtMascara = txtMascara, _
            .mskcdNivelFilial = mskcdNivelFilial, _
            .trgNivel = trgNivel, _
            .cmdOrganogramaAnterior = cmdOrganogramaAnterior, _
            .cmdPrimeiroOrganograma = cmdPrimeiroOrganograma, _
            .cmdProximoOrganograma = cmdProximoOrganograma, _
            .cmdUltimoOrganograma = cmdUltimoOrganograma _
        }

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region "Chamadas aos Controladores de Eventos"

    Private Sub chkPrincipal_Leave() Handles chkPrincipal.Leave
        Me.Controlador.chkPrincipal_Leave()
    End Sub

    Private Sub mskcdIndicadorFuncional_ButtonClick() Handles mskcdIndicadorFuncional.ButtonClick
        Me.Controlador.mskcdIndicadorFuncional_ButtonClick()
    End Sub

    Private Sub mskcdIndicadorFuncional_Leave() Handles mskcdIndicadorFuncional.Leave
        Me.Controlador.mskcdIndicadorFuncional_Leave()
    End Sub

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Me.Controlador.mskcdOrganograma_ButtonClick()
    End Sub

    Private Sub mskDtPrincipalDe_Leave() Handles mskDtPrincipalDe.Leave
        Me.Controlador.mskDtPrincipalDe_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOrganogramaAnterior_Click() Handles cmdOrganogramaAnterior.Click
        Me.Controlador.cmdOrganogramaAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroOrganograma_Click() Handles cmdPrimeiroOrganograma.Click
        Me.Controlador.cmdPrimeiroOrganograma_Click()
    End Sub

    Private Sub cmdProximoOrganograma_Click() Handles cmdProximoOrganograma.Click
        Me.Controlador.cmdProximoOrganograma_Click()
    End Sub

    Private Sub cmdUltimoOrganograma_Click() Handles cmdUltimoOrganograma.Click
        Me.Controlador.cmdUltimoOrganograma_Click()
    End Sub

    ''' <summary>
    ''' No Handles clause is attached here, unlike the other handlers.
    ''' </summary>
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub mskcdNivelFilial_Leave() Handles mskcdNivelFilial.Leave
        Me.Controlador.mskcdNivelFilial_Leave()
    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Me.Controlador.mskcdOrganograma_Leave()
    End Sub

    Private Sub trgNivel_CellChange() Handles trgNivel.CellChange
        Me.Controlador.trgNivel_CellChange()
    End Sub

    Private Sub trgNivel_Click() Handles trgNivel.Click
        Me.Controlador.trgNivel_Click()
    End Sub

    Private Sub trgNivel_ButtonClick() Handles trgNivel.ButtonClick
        Me.Controlador.trgNivel_ButtonClick()
    End Sub

    ''' <summary>
    ''' Value is ByRef so the controller can fill in the text the grid shows for cell Row, Col.
    ''' </summary>
    Private Sub trgNivel_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgNivel.Fetch
        Me.Controlador.trgNivel_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgNivel_Enter() Handles trgNivel.Enter
        ' The cast reaches HelpContextID on the VB6 user control. It is set again on every entry,
        ' before the controller runs.
        CType(Me.trgNivel, VBLibrary.VB6UserControl).HelpContextID = 99093

        Me.Controlador.trgNivel_Enter()
    End Sub

    ''' <summary>
    ''' Cancel is passed back to the grid, so setting it in the controller rejects the edit of that
    ''' cell.
    ''' </summary>
    Private Sub trgNivel_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgNivel.CellValidate
        Me.Controlador.trgNivel_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub txtDsOrganograma_Enter() Handles txtDsOrganograma.Enter
        Me.Controlador.txtDsOrganograma_Enter()
    End Sub

    Private Sub txtDsOrganograma_Leave() Handles txtDsOrganograma.Leave
        Me.Controlador.txtDsOrganograma_Leave()
    End Sub

    Private Sub TxtMascara_Change() Handles txtMascara.Change
        Me.Controlador.TxtMascara_Change()
    End Sub

    Private Sub TxtMascara_Enter() Handles txtMascara.Enter
        Me.Controlador.TxtMascara_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a code the controller writes back replaces the key the text box gets.
    ''' </summary>
    Private Sub TxtMascara_KeyPress(ByRef KeyAscii As Short) Handles txtMascara.KeyPress
        Me.Controlador.TxtMascara_KeyPress(KeyAscii)
    End Sub

    Private Sub TxtMascara_Leave() Handles txtMascara.Leave
        Me.Controlador.TxtMascara_Leave()
    End Sub

#End Region

End Class
