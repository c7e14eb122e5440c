' Forwards the form's events to a controller object that holds the actual logic. The form builds
' that controller on first use and gives it references to its controls. After that, each event
' handler here only calls the matching controller method with the same arguments. The form and
' controller share one state: the cached controller instance in glfControlador, which every
' handler reaches through the Controlador property.
Imports SULibrary

Partial Class frmEmissaoRescisao
    Implements ISUFormControlado(Of Torravo.GP.clrEmissaoRescisao)

    ''' <summary>
    ''' Holds the single controller for this form. It stays Nothing until Controlador is first read,
    ''' and after that it is never replaced.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrEmissaoRescisao

    Public ReadOnly Property Controlador() As Torravo.GP.clrEmissaoRescisao Implements ISUFormControlado(Of Torravo.GP.clrEmissaoRescisao).Controlador
        Get
            ' Lazy creation means whichever handler runs first builds the controller, so no
            ' handler depends on Form_Load having run before it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEmissaoRescisao Implements ISUFormControlado(Of clrEmissaoRescisao).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor has
        ' finished, so the constructor of clrEmissaoRescisao cannot use any of these controls yet.
        Return New clrEmissaoRescisao(Me) With {.CboTipoCalculo = CboTipoCalculo, .chkCC = chkCC, .CmbModelo = CmbModelo, .mskNrVias = mskNrVias, .chkImprimeCarimbo = chkImprimeCarimbo, .sbbButtonBar = sbbButtonBar, .mskCdTexto = mskCdTexto, .chkCargo = chkCargo, .trgDataControl = trgDataControl, .trgmatricula = trgmatricula}
    End Function

    Private Sub cboTipoCalculo_Leave() Handles CboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub chkCC_Enter() Handles chkCC.Enter
        Controlador.chkCC_Enter()
    End Sub

    Private Sub chkCC_Leave() Handles chkCC.Leave
        Controlador.chkCC_Leave()
    End Sub

    Private Sub chkImprimeCarimbo_Leave() Handles chkImprimeCarimbo.Leave
        Controlador.chkImprimeCarimbo_Leave()
    End Sub

    Private Sub cmbModelo_Leave() Handles CmbModelo.Leave
        Controlador.cmbModelo_Leave()
    End Sub

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub

    ''' <summary>
    ''' The event name string is passed through unchanged, and the controller decides which action
    ''' it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller sets here reaches this handler's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave()
    End Sub

    Private Sub mskNrVias_Enter() Handles mskNrVias.Enter
        Controlador.mskNrVias_Enter()
    End Sub

    Private Sub mskNrVias_Leave() Handles mskNrVias.Leave
        Controlador.mskNrVias_Leave()
    End Sub

    Private Sub trgMatricula_CellChange() Handles trgmatricula.CellChange
        Controlador.trgMatricula_CellChange()
    End Sub

    Private Sub trgmatricula_Click() Handles trgmatricula.Click
        Controlador.trgmatricula_Click()
    End Sub

    Private Sub trgMatricula_ButtonClick() Handles trgmatricula.ButtonClick
        Controlador.trgMatricula_ButtonClick()
    End Sub

    Private Sub trgMatricula_Enter() Handles trgmatricula.Enter
        Controlador.trgMatricula_Enter()
    End Sub

    ''' <summary>
    ''' The row index is passed through as received, with no range check in the form.
    ''' </summary>
    Private Sub trgMatricula_RowInsert(ByVal Row As Integer) Handles trgmatricula.RowInsert
        Controlador.trgMatricula_RowInsert(Row)
    End Sub

    Private Sub trgMatricula_RowDelete(ByVal Row As Integer) Handles trgmatricula.RowDelete
        Controlador.trgMatricula_RowDelete(Row)
    End Sub

    Private Sub trgMatricula_Leave() Handles trgmatricula.Leave
        Controlador.trgMatricula_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        InitializeComponent()

        ObjectIsInitializing = False
    End Sub
End Class
