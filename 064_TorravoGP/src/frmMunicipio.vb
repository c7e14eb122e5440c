' Hosts the municipality form's controls and forwards each of its events to a clrMunicipio
' controller, which holds the logic. The controller is built on first use of Controlador. It
' receives the form itself plus references to the inputs, option buttons, navigation buttons,
' button bar and selection panel, and is reused for every later event. Most handlers only relay
' the call. Form_Load and the print action first lay out picSelecao. Designer setup is wrapped in
' a flag so the base form can tell when initialization is under way.
Partial Class frmMunicipio
    Implements SULibrary.ISUFormControlado(Of clrMunicipio)

    ''' <summary>
    ''' Cache for the controller; it stays Nothing until Controlador is first read, then holds the
    ''' one instance every handler shares.
    ''' </summary>
    Dim glfControlador As clrMunicipio

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Lazy getter: the first event that reads it builds the controller, so every control handed
    ''' over must already exist by then; later reads return the cached instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMunicipio Implements SULibrary.ISUFormControlado(Of clrMunicipio).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on every call and does not store it; only the Controlador property
    ''' caches the result, so calling this directly yields a separate instance the event handlers
    ''' never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMunicipio Implements SULibrary.ISUFormControlado(Of clrMunicipio).CriaAssociaControlador
        ' The object initializer passes references to the form's own controls, so the controller
        ' reads and changes the same controls the user sees rather than copies of their values.
        Return New clrMunicipio(Me) With {.chkTodasUF = chkTodasUF, _
                                          .txtIcdUF = txtIcdUF, _
                                          .chkTodosPaises = chkTodosPaises, _
                                          .mskIcdPais = mskIcdPais, _
                                          .frmQuebra = frmQuebra, _
                                          .frmEmissao = frmEmissao, _
                                          .cmdCancela = cmdCancela, _
                                          .sbbButtonBar = sbbButtonBar, _
                                          .picSelecao = picSelecao, _
                                          .MSkCdMunicipio = MSkCdMunicipio, _
                                          .txtCdSgUF = txtCdSgUF, _
                                          .mskCdPais = mskCdPais, _
                                          .txtNmMunicipio = txtNmMunicipio, _
                                          .txtSgMunicipio = txtSgMunicipio, _
                                          .MskcdSiafi = MskcdSiafi, _
                                          .cmdMunicipioAnterior = cmdMunicipioAnterior, _
                                          .cmdOK = cmdOK, _
                                          .optQuebraUF = optQuebraUF, _
                                          .optQuebraPais = optQuebraPais, _
                                          .optCodigo = optCodigo, _
                                          .optAlfa = optAlfa, _
                                          .cmdPrimeiroMunicipio = cmdPrimeiroMunicipio, _
                                          .cmdProximoMunicipio = cmdProximoMunicipio, _
                                          .cmdUltimoMunicipio = cmdUltimoMunicipio}
    End Function

    Private Sub chkTodasUF_Click() Handles chkTodasUF.Click
        Controlador.chkTodasUF_Click()
    End Sub

    Private Sub chkTodosPaises_Click() Handles chkTodosPaises.Click
        Controlador.chkTodosPaises_Click()
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are ByRef here and are handed to the controller as they are.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub txtIcdUF_ButtonClick() Handles txtIcdUF.ButtonClick
        Controlador.txtIcdUF_ButtonClick()
    End Sub

    Private Sub MSkCdMunicipio_ButtonClick() Handles MSkCdMunicipio.ButtonClick
        Controlador.MSkCdMunicipio_ButtonClick()
    End Sub

    Private Sub mskCdPais_ButtonClick() Handles mskCdPais.ButtonClick
        Controlador.mskCdPais_ButtonClick()
    End Sub

    Private Sub txtCdSgUF_ButtonClick() Handles txtCdSgUF.ButtonClick
        Controlador.txtCdSgUF_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub mskIcdPais_ButtonClick() Handles mskIcdPais.ButtonClick
        Controlador.mskIcdPais_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Before the print logic runs, the selection panel loses its border and its height drops
        ' from the 4275 set in Form_Load to 2355. Position, width and scale sizes stay the same.
        ' The controller is called only afterwards, so it sees this print layout.
        With picSelecao
            .BorderStyle = VBLibrary.VB6BorderStyleConstants.None
            .Top = 640
            .Left = 180
            .Height = 2355
            .Width = 8595
            .ScaleWidth = 8565
            .ScaleHeight = 2325
        End With
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdMunicipioAnterior_Click() Handles cmdMunicipioAnterior.Click
        Controlador.cmdMunicipioAnterior_Click()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    Private Sub cmdPrimeiroMunicipio_Click() Handles cmdPrimeiroMunicipio.Click
        Controlador.cmdPrimeiroMunicipio_Click()
    End Sub

    Private Sub cmdProximoMunicipio_Click() Handles cmdProximoMunicipio.Click
        Controlador.cmdProximoMunicipio_Click()
    End Sub

    Private Sub cmdUltimoMunicipio_Click() Handles cmdUltimoMunicipio.Click
        Controlador.cmdUltimoMunicipio_Click()
    End Sub

    ''' <summary>
    ''' KeyAscii arrives ByRef and is passed straight on; any change the controller makes can reach
    ''' the caller only if the controller also takes it ByRef.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub

    Private Sub Form_Load()
        ' Sets the starting panel layout: 640 from the top, 180 from the left, 8595 wide and 4275
        ' tall, with scale sizes 8565 by 2325. This runs before the controller's Form_Load, so the
        ' controller finds the panel already placed.
        With picSelecao
            .Top = 640
            .Left = 180
            .Height = 4275
            .Width = 8595
            .ScaleWidth = 8565
            .ScaleHeight = 2325
        End With
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Each Leave handler from here on sends a field's loss of focus to the controller method of
    ''' the same name.
    ''' </summary>
    Private Sub MSkCdMunicipio_Leave() Handles MSkCdMunicipio.Leave
        Controlador.MSkCdMunicipio_Leave()
    End Sub

    Private Sub mskCdPais_Leave() Handles mskCdPais.Leave
        Controlador.mskCdPais_Leave()
    End Sub

    Private Sub MskcdSiafi_Leave() Handles MskcdSiafi.Leave
        Controlador.MskcdSiafi_Leave()
    End Sub

    Private Sub mskIcdPais_Leave() Handles mskIcdPais.Leave
        Controlador.mskIcdPais_Leave()
    End Sub

    Private Sub txtCdSgUF_Leave() Handles txtCdSgUF.Leave
        Controlador.txtCdSgUF_Leave()
    End Sub

    Private Sub txtIcdUF_Leave() Handles txtIcdUF.Leave
        Controlador.txtIcdUF_Leave()
    End Sub

    ''' <summary>
    ''' The typed character is passed ByRef, as in Form_KeyPress, so the controller's handler can
    ''' act on the keystroke for this field.
    ''' </summary>
    Private Sub txtNmMunicipio_KeyPress(ByRef KeyAscii As Short) Handles txtNmMunicipio.KeyPress
        Controlador.txtNmMunicipio_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNmMunicipio_Leave() Handles txtNmMunicipio.Leave
        Controlador.txtNmMunicipio_Leave()
    End Sub

    Private Sub txtSgMunicipio_KeyPress(ByRef KeyAscii As Short) Handles txtSgMunicipio.KeyPress
        Controlador.txtSgMunicipio_KeyPress(KeyAscii)
    End Sub

    Private Sub txtSgMunicipio_Leave() Handles txtSgMunicipio.Leave
        Controlador.txtSgMunicipio_Leave()
    End Sub
End Class
