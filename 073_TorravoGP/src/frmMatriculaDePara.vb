''' <summary>
''' Windows form that hands all of its behaviour to a controller of type clrMatriculaDePara. The
''' controller is created on first access to Controlador and receives references to the form's input
''' controls, warning panel and button bar, so it acts on them directly. Each event handler here
''' only forwards to the same-named method on the controller, so logic changes belong in the
''' controller rather than in this form.
''' </summary>
Public Class frmMatriculaDePara
    Implements SULibrary.ISUFormControlado(Of clrMatriculaDePara)
    Private glfControlador As clrMatriculaDePara

    Public ReadOnly Property Controlador() As clrMatriculaDePara Implements SULibrary.ISUFormControlado(Of clrMatriculaDePara).Controlador
        Get
            ' The first handler or Form_Load call that reads Controlador builds the controller;
            ' later calls reuse that instance, so its state lasts for the form's lifetime.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()

            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrMatriculaDePara Implements ISUFormControlado(Of clrMatriculaDePara).CriaAssociaControlador

        ' Controls are handed to the controller only here, at creation, so a control added to the
        ' form must also be listed here for the controller to reach it.
        Return New clrMatriculaDePara(Me) With {.mskCdMatriculaDestino = Me.mskCdMatriculaDestino, _
                                                .mskSqContratoDestino = Me.mskSqContratoDestino, _
                                                .mskSqContratoOrigem = Me.mskSqContratoOrigem, _
                                                .txtCdMatricula = Me.txtCdMatricula, _
                                                .pnlAviso = Me.pnlAviso, _
                                                .sbbButtonBar = Me.sbbButtonBar, _
                                                .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica _
                                               }

    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub


    Private Sub mskCdMatriculaDestino_ButtonClick() Handles mskCdMatriculaDestino.ButtonClick
        Controlador.mskCdMatriculaDestino_ButtonClick()
    End Sub


    Private Sub mskCdMatriculaDestino_Leave() Handles mskCdMatriculaDestino.Leave
        Controlador.mskCdMatriculaDestino_Leave()
    End Sub


    Private Sub mskSqContratoDestino_Leave() Handles mskSqContratoDestino.Leave
        Controlador.mskSqContratoDestino_Leave()
    End Sub


    Private Sub mskSqContratoOrigem_Leave() Handles mskSqContratoOrigem.Leave
        Controlador.mskSqContratoOrigem_Leave()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Controlador.txtCdMatricula_ButtonClick()
    End Sub


    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        Controlador.txtCdMatricula_Leave()
    End Sub


    Private Sub mskSqContratoOrigem_ButtonClick() Handles mskSqContratoOrigem.ButtonClick
        Controlador.mskSqContratoOrigem_ButtonClick()
    End Sub


    ''' <summary>
    ''' The button bar passes its event name through unchanged; the controller decides what each
    ''' name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub


    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
