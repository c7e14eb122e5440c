' Holds a form with a button bar, a code box and a pair of date boxes, and sends all of its work
' to a controller of type clrSolicitacaoAbonoPecuniario. The controller is created when first
' needed and is given those four controls. Each handler only forwards its event to the controller
' method of the same name. Those events are the button bar's print, clear and other actions, the
' code box's button click and focus loss, and Form_Load.
Imports SUControls
Imports SULibrary
Imports System.ComponentModel

Public Class frmSolicitacaoAbonoPecuniario
    Implements ISUFormControlado(Of clrSolicitacaoAbonoPecuniario)

    Private glfControlador As clrSolicitacaoAbonoPecuniario

    <Browsable(False)>
    Public ReadOnly Property Controlador() As clrSolicitacaoAbonoPecuniario Implements ISUFormControlado(Of clrSolicitacaoAbonoPecuniario).Controlador
        Get
            ' The controller is built once and then reused, so each forwarded event acts on one
            ' shared controller and its control references.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSolicitacaoAbonoPecuniario Implements ISUFormControlado(Of clrSolicitacaoAbonoPecuniario).CriaAssociaControlador
        ' The controls are assigned just after construction. A direct call makes a second
        ' controller that Controlador never sees.
        CriaAssociaControlador = New clrSolicitacaoAbonoPecuniario(Me)
        With CriaAssociaControlador
            .sbbButtonBar = Me.sbbButtonBar
            .mskCdTexto = Me.mskCdTexto
            .mskDtAte = Me.mskDtAte
            .mskDtDe = Me.mskDtDe
        End With
    End Function


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As System.String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub


    ''' <summary>
    ''' The code box's button click and focus loss are both routed to the controller, so any lookup
    ''' or validation of the code happens there and not in this form.
    ''' </summary>
    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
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


    Private Sub mskCdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskCdTexto_Leave()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
