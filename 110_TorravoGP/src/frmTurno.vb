' Builds one clrTurno controller on first use, gives it references to the form's controls, and
' forwards every form and control event to it. Through the Controlador property, the controller is
' created on the first read and reused on every later read. As a result, all handlers share one
' controller and its state. The form itself only wires events and brackets designer setup with the
' base ObjectIsInitializing flag.
Partial Public Class frmTurno
    Implements SULibrary.ISUFormControlado(Of clrTurno)


    ''' <summary>
    ''' Stays Nothing until Controlador is first read; CriaAssociaControlador returns a new
    ''' controller without storing it here.
    ''' </summary>
    Private glfControlador As clrTurno

    Public ReadOnly Property Controlador As clrTurno Implements SULibrary.ISUFormControlado(Of clrTurno).Controlador
        Get
            ' Lazy creation means the first event that touches Controlador builds and wires the
            ' controller, and later events reuse that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Overloads Function CriaAssociaControlador() As clrTurno Implements SULibrary.ISUFormControlado(Of clrTurno).CriaAssociaControlador
        Dim lController As clrTurno
        ' The controller gets the form itself, then each control below; a control left out of this
        ' With block stays unset inside the controller.
        lController = New clrTurno(Me)

        With lController
            .mskcdTurno = mskcdTurno               'Codigo do turno
            .txtdsTurno = txtdsTurno               'Descricao do turno
            .sbbButtonBar = sbbButtonBar           'Barra de botões: gravar, excluir, imprimir, limpar
            .cmdPrimeiroTurno = cmdPrimeiroTurno   'Botão de navegação: primeiro turno
            .cmdProximoTurno = cmdProximoTurno     'Botão de navegação: proximo turno
            .cmdTurnoAnterior = cmdTurnoAnterior   'Botão de navegação: turno anterior
            .cmdUltimoTurno = cmdUltimoTurno       'Botão de navegação: último turno
            .chkHorNoturno = chkHorNoturno         'Horario noturno

        End With
        Return lController

    End Function
#Region "Transcritas do VB6"
    ''' <summary>
    ''' Each handler in this region just forwards to the same-named controller method, so behaviour
    ''' changes belong in clrTurno.
    ''' </summary>
    Private Sub mskcdTurno_ButtonClick() Handles mskcdTurno.ButtonClick
        Controlador.mskcdTurno_ButtonClick()
    End Sub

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

    Private Sub cmdPrimeiroTurno_Click() Handles cmdPrimeiroTurno.Click
        Controlador.cmdPrimeiroTurno_Click()
    End Sub


    Private Sub cmdProximoTurno_Click() Handles cmdProximoTurno.Click
        Controlador.cmdProximoTurno_Click()
    End Sub


    Private Sub cmdTurnoAnterior_Click() Handles cmdTurnoAnterior.Click
        Controlador.cmdTurnoAnterior_Click()
    End Sub


    Private Sub cmdUltimoTurno_Click() Handles cmdUltimoTurno.Click
        Controlador.cmdUltimoTurno_Click()
    End Sub


    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub


    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdTurno_Leave() Handles mskcdTurno.Leave
        Controlador.mskCdTurno_Leave()
    End Sub


    Private Sub txtdsTurno_Leave() Handles txtdsTurno.Leave
        Controlador.txtdsTurno_Leave()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
