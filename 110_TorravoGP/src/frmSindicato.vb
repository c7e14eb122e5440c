''' <summary>
''' Acts as a thin view: each event handler here forwards its event, and any arguments, to a
''' clrSindicato controller and holds no logic of its own. The controller is built on the first read
''' of Controlador. It is handed this form plus references to the input fields, the button bar and
''' the four navigation buttons, so the controller reads and writes those controls directly. Because
''' creation is lazy, whichever handler fires first builds and wires the controller. Later events
''' reuse that same instance.
''' </summary>
Public Class frmSindicato
    Implements SULibrary.ISUFormControlado(Of clrSindicato)

#Region " Controlador "

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the getter first runs, and nothing in
    ''' this class resets it afterwards.
    ''' </summary>
    Private glfControlador As clrSindicato

    Public Property Controlador As clrSindicato Implements SULibrary.ISUFormControlado(Of clrSindicato).Controlador
        Get
            ' Lazy creation means no handler needs to know whether the controller exists yet. Each
            ' one can simply read Controlador.
            If glfControlador Is Nothing Then
                ' Stored so that every later event reaches the same controller and whatever state
                ' it keeps between events.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
        Private Set(ByVal value As clrSindicato)
            ' Private, so only this class can replace the controller. Code outside can read it but
            ' not swap it.
            glfControlador = value
        End Set
    End Property

    Public Function CriaAssociaControlador() As clrSindicato Implements SULibrary.ISUFormControlado(Of clrSindicato).CriaAssociaControlador
        ' The With initializer assigns these members only after the clrSindicato constructor has
        ' returned. That constructor therefore receives only the form, and none of the control
        ' references below are set while it runs.
        Return New clrSindicato(Me) With {.mskCdSindicato = Me.mskCdSindicato,
                                       .sbbButtonBar = Me.sbbButtonBar,
                                       .mskCdBairro = Me.mskCdBairro,
                                       .mskCdMunicipio = Me.mskCdMunicipio,
                                       .mskCdLogradouro = Me.mskCdLogradouro,
                                       .mskCdCep = Me.mskCdCep,
                                       .txtDsEndereco = Me.txtDsEndereco,
                                       .txtDsComplemento = Me.txtDsComplemento,
                                       .mskCdSindicatoHomologanet = Me.mskCdSindicatoHomologanet,
                                       .mskDtBaseCategoria = Me.mskDtBaseCategoria,
                                       .lblNmPais = Me.lblNmPais,
                                       .txtDsSindicato = Me.txtDsSindicato,
                                       .mskNrEndereco = Me.mskNrEndereco,
                                       .mskNrCGC = Me.mskNrCGC,
                                       .ChkInSindicatoEmpresa = Me.ChkInSindicatoEmpresa,
                                       .cmdPrimeiroSindicato = Me.cmdPrimeiroSindicato,
                                       .cmdProximoSindicato = Me.cmdProximoSindicato,
                                       .cmdSindicatoAnterior = Me.cmdSindicatoAnterior,
                                       .cmdUltimoSindicato = Me.cmdUltimoSindicato}
    End Function

#End Region

#Region " Controles "

#Region " Form "

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

#End Region

#Region " mskCdBairro "

    Private Sub MskCdBairro_ButtonClick() Handles mskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub

#End Region

#Region " mskCdLogradouro "

    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        Controlador.mskCdLogradouro_ButtonClick()
    End Sub

#End Region

#Region " mskCdSindicatoHomologanet "

    ''' <summary>
    ''' Leave fires when focus moves off the field, so the controller sees the value as the user
    ''' left it.
    ''' </summary>
    Private Sub mskCdSindicatoHomologanet_Leave() Handles mskCdSindicatoHomologanet.Leave
        Controlador.mskCdSindicatoHomologanet_Leave()
    End Sub

#End Region

#Region " DtBaseCategoria "

    Private Sub mskDtBaseCategoria_Leave() Handles mskDtBaseCategoria.Leave
        Controlador.mskDtBaseCategoria_Leave()
    End Sub

#End Region

#Region " txtCdMunicipio "

    ''' <summary>
    ''' Despite its name, this handler and the three txtCdMunicipio handlers below are wired to
    ''' mskCdMunicipio.
    ''' </summary>
    Private Sub txtCdMunicipio_ButtonClick() Handles mskCdMunicipio.ButtonClick
        Controlador.txtCdMunicipio_ButtonClick()
    End Sub

#End Region

#Region " mskCdSindicato "

    Private Sub mskCdSindicato_ButtonClick() Handles mskCdSindicato.ButtonClick
        Controlador.mskCdSindicato_ButtonClick()
    End Sub

#End Region

#Region " sbbButtonBar "

    ''' <summary>
    ''' Each of the four button bar events goes to the controller method with the matching name.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

#Region " cmdPrimeiroSindicato "

    ''' <summary>
    ''' The four navigation buttons are also handed to the controller at creation, so it can reach
    ''' them as well as receive their clicks.
    ''' </summary>
    Private Sub cmdPrimeiroSindicato_Click() Handles cmdPrimeiroSindicato.Click
        Controlador.cmdPrimeiroSindicato_Click()
    End Sub

#End Region

#Region " cmdProximoSindicato "

    Private Sub cmdProximoSindicato_Click() Handles cmdProximoSindicato.Click
        Controlador.cmdProximoSindicato_Click()
    End Sub

#End Region

#Region " cmdSindicatoAnterior "

    Private Sub cmdSindicatoAnterior_Click() Handles cmdSindicatoAnterior.Click
        Controlador.cmdSindicatoAnterior_Click()
    End Sub

#End Region

#Region " cmdUltimoSindicato "

    Private Sub cmdUltimoSindicato_Click() Handles cmdUltimoSindicato.Click
        Controlador.cmdUltimoSindicato_Click()
    End Sub

#End Region

#Region " Métodos Privados "

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed on unchanged. Any effect on closing depends on what the controller does
    ''' with it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub MskCdBairro_Leave() Handles mskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub

    Private Sub mskcdCep_Leave() Handles mskCdCep.Leave
        Controlador.mskcdCep_Leave()
    End Sub

    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Controlador.mskCdLogradouro_Leave()
    End Sub

    Private Sub mskCdSindicato_Leave() Handles mskCdSindicato.Leave
        Controlador.mskCdSindicato_Leave()
    End Sub

    Private Sub mskNrCGC_Leave() Handles mskNrCGC.Leave
        Controlador.mskNrCGC_Leave()
    End Sub

    Private Sub mskNrEndereco_Leave() Handles mskNrEndereco.Leave
        Controlador.mskNrEndereco_Leave()
    End Sub

    Private Sub txtCdMunicipio_Enter() Handles mskCdMunicipio.Enter
        Controlador.txtCdMunicipio_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is declared ByRef and forwarded as is. Whether a change made by the controller
    ''' reaches the caller depends on how the controller declares the parameter.
    ''' </summary>
    Private Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short) Handles mskCdMunicipio.KeyPress
        Controlador.txtCdMunicipio_KeyPress(KeyAscii)
    End Sub

    Private Sub txtCdMunicipio_Leave() Handles mskCdMunicipio.Leave
        Controlador.txtCdMunicipio_Leave()
    End Sub

    Private Sub txtdsComplemento_Leave() Handles txtDsComplemento.Leave
        Controlador.txtdsComplemento_Leave()
    End Sub

    Private Sub txtdsEndereco_Leave() Handles txtDsEndereco.Leave
        Controlador.txtdsEndereco_Leave()
    End Sub

    ''' <summary>
    ''' Like the other Leave handlers here, this runs after editing of the field ends. It leaves all
    ''' checking of the value to the controller.
    ''' </summary>
    Private Sub txtDsSindicato_Leave() Handles txtDsSindicato.Leave
        Controlador.txtDsSindicato_Leave()
    End Sub

#End Region

#End Region

End Class
