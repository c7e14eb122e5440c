' A data-entry form that passes its button-bar actions, navigation clicks, lookup-button clicks,
' field Leave events and Load to a controller object, with no logic of its own. The controller is
' built once, on first use, with a reference to the form and to its input fields, navigation
' buttons and button bar. All later events reuse that same controller instance.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports SUControls
Imports VBLibrary

Public Class frmConvenios
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrConvenios)

    ''' <summary>
    ''' Stays Nothing until the Controlador property is first read, then holds the one controller
    ''' for the form's lifetime.
    ''' </summary>
    Dim glfControlador As clrConvenios

    Public ReadOnly Property Controlador As clrConvenios Implements SULibrary.ISUFormControlado(Of clrConvenios).Controlador
        Get
            ' Lazy creation means whichever handler fires first, normally Form_Load, builds the
            ' controller, and later events reuse it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrConvenios Implements SULibrary.ISUFormControlado(Of clrConvenios).CriaAssociaControlador
        ' The controller receives direct references to these controls. A control added to the form
        ' and not assigned here is not reachable through the controller's fields.
        Return New clrConvenios(Me) With {
            .mskcdConvenios = Me.mskcdConvenios,
            .txtdsConvenios = Me.txtdsConvenios,
            .MskCdVerba = Me.MskCdVerba,
            .cmdConveniosAnterior = Me.cmdConveniosAnterior,
            .sbbButtonBar = Me.sbbButtonBar,
            .MskPcContribuinte = Me.MskPcContribuinte,
            .cmdPrimeiroConvenios = Me.cmdPrimeiroConvenios,
            .cmdProximoConvenios = Me.cmdProximoConvenios,
            .cmdUltimoConvenios = Me.cmdUltimoConvenios
        }
    End Function

    Private Sub mskcdConvenios_ButtonClick() Handles mskcdConvenios.ButtonClick
        Controlador.mskcdConvenios_ButtonClick()
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles MskCdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub cmdConveniosAnterior_Click() Handles cmdConveniosAnterior.Click
        Controlador.cmdConveniosAnterior_Click()
    End Sub

    ''' <summary>
    ''' Button-bar actions are forwarded with no arguments, so the controller works only from the
    ''' control references it holds.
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

    Private Sub cmdPrimeiroConvenios_Click() Handles cmdPrimeiroConvenios.Click
        Controlador.cmdPrimeiroConvenios_Click()
    End Sub

    Private Sub cmdProximoConvenios_Click() Handles cmdProximoConvenios.Click
        Controlador.cmdProximoConvenios_Click()
    End Sub

    Private Sub cmdUltimoConvenios_Click() Handles cmdUltimoConvenios.Click
        Controlador.cmdUltimoConvenios_Click()
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Fires when focus exits the code field and hands control to the controller, like the other
    ''' Leave handlers below.
    ''' </summary>
    Private Sub mskcdConvenios_Leave() Handles mskcdConvenios.Leave
        Controlador.mskcdConvenios_Leave()
    End Sub

    Private Sub mskCdVerba_Leave() Handles MskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub MskPcContribuinte_Leave() Handles MskPcContribuinte.Leave
        Controlador.MskPcContribuinte_Leave()
    End Sub

    Private Sub txtdsConvenios_Leave() Handles txtdsConvenios.Leave
        Controlador.txtdsConvenios_Leave()
    End Sub

End Class
