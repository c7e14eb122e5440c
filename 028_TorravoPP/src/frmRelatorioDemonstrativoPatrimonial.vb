' Each control event on this form is handed to a controller object, which is given references to
' the form's check boxes, masked inputs, option buttons and button bar when it is built. The
' controller is created on the first read of Controlador and then kept, so every handler here
' calls into that one instance. Besides delegating, the form shrinks its own height after load
' when the controller says so, and changes the help context of chkContaSemMovto to match whichever
' listing option was clicked.
Partial Public Class frmRelatorioDemonstrativoPatrimonial
    Implements SULibrary.ISUFormControlado(Of clrRelatorioDemonstrativoPatrimonial)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then holds the instance
    ''' that every handler below uses.
    ''' </summary>
    Private glfControlador As clrRelatorioDemonstrativoPatrimonial

    Public Overloads ReadOnly Property Controlador() As clrRelatorioDemonstrativoPatrimonial Implements SULibrary.ISUFormControlado(Of Torravo.PP.clrRelatorioDemonstrativoPatrimonial).Controlador
        Get
            ' Lazy creation: the first read builds and stores the controller, and later reads
            ' return the stored one, so control references are wired only once.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on each call and does not store it in glfControlador, so a direct
    ''' call yields an instance separate from the one the event handlers reach through Controlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrRelatorioDemonstrativoPatrimonial Implements SULibrary.ISUFormControlado(Of Torravo.PP.clrRelatorioDemonstrativoPatrimonial).CriaAssociaControlador
        ' The constructor receives the form, and the With initializer assigns the nine control
        ' references only after the constructor has finished, so the constructor itself cannot
        ' rely on those properties being set.
        Return New Torravo.PP.clrRelatorioDemonstrativoPatrimonial(Me) With {.chkContaSemMovto = Me.chkContaSemMovto,
                                                                            .chkDetalhamento = Me.chkDetalhamento,
                                                                            .mskDtFim = Me.mskDtFim,
                                                                            .mskDtInicio = Me.mskDtInicio,
                                                                            .mskUnidadeGestora = Me.mskUnidadeGestora,
                                                                            .optListar0 = Me.optListar0,
                                                                            .optListar1 = Me.optListar1,
                                                                            .optListar2 = Me.optListar2,
                                                                            .sbbButtonBar = Me.sbbButtonBar
                                                                           }
    End Function

#Region " Código Gerado pelo Assistente "

    ' *************************************************************************************
    '   Evento Click do Controle chkContaSemMovto
    ' *************************************************************************************
    Private Sub chkContaSemMovto_Click() Handles chkContaSemMovto.Click
        Me.Controlador.chkContaSemMovto_Click()
    End Sub
    ' *************************************************************************************
    '   Evento Leave do Controle chkContaSemMovto
    ' *************************************************************************************
    Private Sub chkContaSemMovto_Leave() Handles chkContaSemMovto.Leave
        Me.Controlador.chkContaSemMovto_Leave()
    End Sub

    ' *************************************************************************************
    '   Evento Click do Controle chkDetalhamento
    ' *************************************************************************************
    Private Sub chkDetalhamento_Click() Handles chkDetalhamento.Click
        Me.Controlador.chkDetalhamento_Click()
    End Sub

    ' *************************************************************************************
    '   Evento Load do Formulário
    ' *************************************************************************************
    Private Sub Form_Load()
        ' The controller's load step runs before its ExibeDetalhamentoIngressoBaixas check is
        ' asked, so the check sees whatever state the load step set up.
        Me.Controlador.Form_Load()
        ' When the detail section is not to be shown, the height is set to 3450, which cuts off
        ' whatever sits below that point; otherwise the designer height is kept.
        If Not Me.Controlador.ExibeDetalhamentoIngressoBaixas() Then
            Me.Height = 3450
        End If
    End Sub

    ' *************************************************************************************
    '   Evento ButtonClick do Controle mskDtFim
    ' *************************************************************************************
    Private Sub mskDtFim_ButtonClick() Handles mskDtFim.ButtonClick
        Me.Controlador.mskDtFim_ButtonClick()
    End Sub

    ' *************************************************************************************
    '   Evento Leave do Controle mskDtFim
    ' *************************************************************************************
    Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
        Me.Controlador.mskDtFim_Leave()
    End Sub

    ' *************************************************************************************
    '   Evento ButtonClick do Controle mskDtInicio
    ' *************************************************************************************
    Private Sub mskDtInicio_ButtonClick() Handles mskDtInicio.ButtonClick
        Me.Controlador.mskDtInicio_ButtonClick()
    End Sub

    ' *************************************************************************************
    '   Evento Leave do Controle mskDtInicio
    ' *************************************************************************************
    Private Sub mskDtInicio_Leave() Handles mskDtInicio.Leave
        Me.Controlador.mskDtInicio_Leave()
    End Sub

    Private Sub Form_Paint()
        ' Painting work is left entirely to the controller.
        Me.Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed ByRef, so a value the controller writes to it comes back through this
        ' handler's own ByRef parameter to whoever raised the unload.
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    ' *************************************************************************************
    '   Evento ButtonClick do Controle mskUnidadeGestora
    ' *************************************************************************************
    Private Sub mskUnidadeGestora_ButtonClick() Handles mskUnidadeGestora.ButtonClick
        Me.Controlador.mskUnidadeGestora_ButtonClick()
    End Sub

    ' *************************************************************************************
    '   Evento Leave do Controle mskUnidadeGestora
    ' *************************************************************************************
    Private Sub mskUnidadeGestora_Leave() Handles mskUnidadeGestora.Leave
        Me.Controlador.mskUnidadeGestora_Leave()
    End Sub

    Private Sub optListar0_Click() Handles optListar0.Click
        ' The controller handles the click first; only then does the form change the help context,
        ' so the check box's help topic follows the listing option chosen.
        Me.Controlador.optListar0_Click()
        ' Each listing option maps to its own help ID: 701110005 for option 0, 701110006 for
        ' option 1 and 701110007 for option 2.
        Me.chkContaSemMovto.HelpContextID = 701110005
    End Sub

    Private Sub optListar1_Click() Handles optListar1.Click
        Me.Controlador.optListar1_Click()
        Me.chkContaSemMovto.HelpContextID = 701110006
    End Sub

    Private Sub optListar2_Click() Handles optListar2.Click
        Me.Controlador.optListar2_Click()
        Me.chkContaSemMovto.HelpContextID = 701110007
    End Sub

    Private Sub optListar0_Leave() Handles optListar0.Leave
        ' Leaving any of the three listing options only notifies the controller; unlike the click
        ' handlers, no help context is changed here.
        Me.Controlador.optListar0_Leave()
    End Sub

    Private Sub optListar1_Leave() Handles optListar1.Leave
        Me.Controlador.optListar1_Leave()
    End Sub

    Private Sub optListar2_Leave() Handles optListar2.Leave
        Me.Controlador.optListar2_Leave()
    End Sub

    ' *************************************************************************************
    '   Evento Imprime do Controle sbbButtonBar
    ' *************************************************************************************
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' The print button's action is carried out by the controller, which already holds
        ' references to every input it may read.
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    ' *************************************************************************************
    '   Evento Limpa do Controle sbbButtonBar
    ' *************************************************************************************
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' The clear button's action is likewise handed to the controller, which holds the
        ' references to the date, unit and option controls it may reset.
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

#Region " Código do Analista "

#End Region

End Class
