' Routes the button bar's Exclui, Grava and Limpa events, the form's Load event and the grid's
' Click and Leave events to a controller. The form holds no logic of its own. The controller is
' created on first use and then kept, so every handler works on the same instance and shares its
' state.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmLANVILIXTipoParentesco
    Inherits frmBase
    Implements ISUFormControlado(Of Torravo.GP.clrLANVILIXTipoParentesco)

    '** Controlador
    Dim glfControlador As clrLANVILIXTipoParentesco
    ''' <summary>
    ''' The first access, from whichever handler runs first, builds the controller, and later
    ''' accesses return the stored one.
    ''' </summary>
    Public ReadOnly Property Controlador() As Torravo.GP.clrLANVILIXTipoParentesco Implements ISUFormControlado(Of Torravo.GP.clrLANVILIXTipoParentesco).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrLANVILIXTipoParentesco Implements ISUFormControlado(Of Torravo.GP.clrLANVILIXTipoParentesco).CriaAssociaControlador
        ' The controller gets the form itself plus the button bar and grid, so it acts on the same
        ' controls that raise these events. A direct call to this function returns a new
        ' controller that is not stored in glfControlador.
        Return New clrLANVILIXTipoParentesco(Me) With {.sbbButtonBar = sbbButtonBar, .trgVinculo = trgVinculo}
    End Function

    '===================================================================================
    '************************************************************************************
    '* Delgacoes de eventos para o controlador ******************************************
    '************************************************************************************
    '===================================================================================

    '***********************************************************************************
    '* SUButtonBar sbbButtonBar                                                        *
    '***********************************************************************************
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Each button handler passes straight through to the controller method of the same name,
        ' so any change to its behaviour belongs there.
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    '***********************************************************************************
    '* Form                                                                            *
    '***********************************************************************************
    Private Sub Form_Load() Handles Me.Load
        ' Load does not itself create the controller; the Controlador property creates it if no
        ' earlier event has.
        Controlador.Form_Load()
    End Sub

    '***********************************************************************************
    '* Grid trgVinculo                                                                 *
    '***********************************************************************************
    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        ' The grid's Click and Leave events are forwarded unchanged, just like the button
        ' handlers.
        Controlador.trgVinculo_Click()
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub


End Class
