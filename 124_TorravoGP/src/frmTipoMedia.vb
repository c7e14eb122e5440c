' Sends every handled control event, plus the load and unload routines, to the same-named method
' on a clrTipoMedia controller, so the form itself holds no logic. The controller is created the
' first time Controlador is read. It receives the form and its combo box, masked inputs, check
' boxes and button bar, and is then cached.
Partial Public Class frmTipoMedia
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoMedia)
    ''' <summary>
    ''' Stays Nothing until the Controlador getter first runs; after that, every forwarded call uses
    ''' this one instance.
    ''' </summary>
    Private glfControlador As clrTipoMedia

    Public ReadOnly Property Controlador() As clrTipoMedia Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoMedia).Controlador
        Get
            If IsNothing(Me.glfControlador) Then
                ' Whichever event or routine touches Controlador first triggers creation; later
                ' calls reuse the cached controller.
                Me.glfControlador = CriaAssociaControlador()
            End If
            Controlador = Me.glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Returns a new controller on each call and caches nothing; calling it directly instead of
    ''' through Controlador yields a second instance with separate state.
    ''' </summary>
    Public Function CriaAssociaControlador() As Torravo.GP.clrTipoMedia Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoMedia).CriaAssociaControlador
        Dim lcrControlador As New Torravo.GP.clrTipoMedia(Me)
        ' Gives the controller this form's own control instances, so its handlers act on these
        ' widgets.
        With lcrControlador
            .cboTipoMedia = Me.cboTipoMedia
            .mskcdVerba = Me.mskcdVerba
            .chkFixoSeis = Me.chkFixoSeis
            .chkDividido = Me.chkDividido
            .sbbButtonBar = Me.sbbButtonBar
            .mskMediaDSR = Me.mskMediaDSR
        End With
        Return lcrControlador
    End Function

    Private Sub cboTipoMedia_Click() Handles cboTipoMedia.Click
        Me.Controlador.cboTipoMedia_Click()
    End Sub
    Private Sub cboTipoMedia_Enter() Handles cboTipoMedia.Enter
        Me.Controlador.cboTipoMedia_Enter()
    End Sub
    Private Sub cboTipoMedia_Leave() Handles cboTipoMedia.Leave
        Me.Controlador.cboTipoMedia_Leave()
    End Sub
    Private Sub chkDividido_Click() Handles chkDividido.Click
        Me.Controlador.chkDividido_Click()
    End Sub
    Private Sub chkFixoSeis_Click() Handles chkFixoSeis.Click
        Me.Controlador.chkFixoSeis_Click()
    End Sub
    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Me.Controlador.mskcdVerba_ButtonClick()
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
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is ByRef, so any value the controller sets reaches this routine's caller.
        Me.Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Me.Controlador.mskCdVerba_Leave()
    End Sub
End Class
