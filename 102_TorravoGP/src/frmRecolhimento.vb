' Windows form for recolhimento records that passes its control events to a clrRecolhimento
' controller, which does the actual work. The controller is built on first access to Controlador.
' It receives this form and references to the code field, description field, button bar and four
' navigation buttons, so every handler below reaches the same instance and the same controls.
Imports SUControls
Imports SULibrary

Partial Public Class frmRecolhimento
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrRecolhimento)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrRecolhimento
    Public ReadOnly Property Controlador As clrRecolhimento Implements SULibrary.ISUFormControlado(Of clrRecolhimento).Controlador
        Get
            ' Lazy creation means the first event or load call builds the controller, and later
            ' calls reuse it instead of building and wiring a new one.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get

    End Property

    Public Function CriaAssociaControlador() As clrRecolhimento Implements ISUFormControlado(Of clrRecolhimento).CriaAssociaControlador
        Dim lclrRecolhimento As clrRecolhimento
        Dim lfrmRecolhimento As frmRecolhimento

        lfrmRecolhimento = Me
        ' Control references are copied only after construction, so the controller's constructor
        ' runs before these fields are set.
        lclrRecolhimento = New clrRecolhimento(lfrmRecolhimento)
        With lfrmRecolhimento
            lclrRecolhimento.mskcdRecolhimento = .mskcdRecolhimento
            lclrRecolhimento.txtdsRecolhimento = .txtdsRecolhimento
            lclrRecolhimento.sbbButtonBar = .sbbButtonBar
            lclrRecolhimento.cmdPrimeiroRecolhimento = .cmdPrimeiroRecolhimento
            lclrRecolhimento.cmdProximoRecolhimento = .cmdProximoRecolhimento
            lclrRecolhimento.cmdRecolhimentoAnterior = .cmdRecolhimentoAnterior
            lclrRecolhimento.cmdUltimoRecolhimento = .cmdUltimoRecolhimento
        End With
        Return lclrRecolhimento
    End Function

    ''' <summary>
    ''' Each handler below only delegates to the controller method of the same name, so behaviour
    ''' changes belong in clrRecolhimento.
    ''' </summary>
    Private Sub MskCdRecolhimento_ButtonClick() Handles mskcdRecolhimento.ButtonClick
        Controlador.MskCdRecolhimento_ButtonClick()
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

    Private Sub CmdprimeiroRecolhimento_Click() Handles cmdPrimeiroRecolhimento.Click
        Controlador.CmdprimeiroRecolhimento_Click()
    End Sub

    Private Sub cmdProximoRecolhimento_Click() Handles cmdProximoRecolhimento.Click
        Controlador.cmdProximoRecolhimento_Click()
    End Sub

    Private Sub cmdRecolhimentoAnterior_Click() Handles cmdRecolhimentoAnterior.Click
        Controlador.cmdRecolhimentoAnterior_Click()
    End Sub

    Private Sub cmdUltimoRecolhimento_Click() Handles cmdUltimoRecolhimento.Click
        Controlador.cmdUltimoRecolhimento_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Leaving the code field or the description field hands the exit handling to the controller.
    ''' </summary>
    Private Sub mskCdRecolhimento_Leave() Handles mskcdRecolhimento.Leave
        Controlador.mskCdRecolhimento_Leave()
    End Sub

    Private Sub txtdsRecolhimento_Leave() Handles txtdsRecolhimento.Leave
        Controlador.txtdsRecolhimento_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()

        ' Required by the Windows Form Designer
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False

    End Sub

End Class
