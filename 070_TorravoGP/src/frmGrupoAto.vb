''' <summary>
''' Ties this form to a clrGrupoAto controller that holds all the screen logic. The controller is
''' created on first access and cached. It receives references to the form's type-code and
''' description fields, button bar, checkbox and record navigation buttons. Each handler here simply
''' passes its event to the controller method of the same name. InitializeComponents flags the base
''' object as initializing while the designer setup runs.
''' </summary>
Public Class frmGrupoAto

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private glfControlador As clrGrupoAto
    Public ReadOnly Property Controlador() As clrGrupoAto Implements SULibrary.ISUFormControlado(Of clrGrupoAto).Controlador
        Get
            ' Created on first read and cached, so every handler shares one controller. Calling
            ' CriaAssociaControlador directly bypasses the cache and yields a separate instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria um novo objeto de controle de visão e o associa ao formulário.
    ''' </summary>
    ''' <returns>Objeto de controle de visão</returns>
    Public Function CriaAssociaControlador() As clrGrupoAto Implements ISUFormControlado(Of clrGrupoAto).CriaAssociaControlador
        ' The controller gets the same control instances the form displays, so it reads and
        ' changes them directly. chkReenquadramentoCargo is passed in but has no handler on this
        ' form.
        Return New clrGrupoAto(Me) With _
            {
            .mskcdTipoMovimentoAto = mskcdTipoMovimentoAto,
            .txtdsTipoMovimentoAto = txtdsTipoMovimentoAto,
            .sbbButtonBar = sbbButtonBar,
            .cmdFormaAnterior = cmdFormaAnterior,
            .chkReenquadramentoCargo = chkReenquadramentoCargo,
            .cmdPrimeiroForma = cmdPrimeiroForma,
            .cmdProximoForma = cmdProximoForma,
            .cmdUltimoForma = cmdUltimoForma
            }
    End Function


    ''' <summary>
    ''' The handlers below only delegate: lookup, delete, save, print, clear and navigation
    ''' behaviour is all decided inside the controller.
    ''' </summary>
    Private Sub mskcdTipoMovimentoAto_ButtonClick() Handles mskcdTipoMovimentoAto.ButtonClick
        Me.Controlador.mskcdTipoMovimentoAto_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
        Me.Controlador.cmdformaAnterior_Click()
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

    Private Sub cmdPrimeiroforma_Click() Handles cmdPrimeiroForma.Click
        Me.Controlador.cmdPrimeiroforma_Click()
    End Sub

    Private Sub cmdProximoforma_Click() Handles cmdProximoForma.Click
        Me.Controlador.cmdProximoforma_Click()
    End Sub

    Private Sub cmdUltimoforma_Click() Handles cmdUltimoForma.Click
        Me.Controlador.cmdUltimoforma_Click()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    Private Sub mskcdTipoMovimentoAto_Leave() Handles mskcdTipoMovimentoAto.Leave
        Me.Controlador.mskcdTipoMovimentoAto_Leave()
    End Sub

    Private Sub txtdsTipoMovimentoAto_Leave() Handles txtdsTipoMovimentoAto.Leave
        Me.Controlador.txtdsTipoMovimentoAto_Leave()
    End Sub
End Class
