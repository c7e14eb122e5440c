' Lets a user work with budget units in a grid with a button bar, handing each user action to a
' controller of type clrUnidadeOrcamentariaPELDEVEX. The controller is built on first use through
' Controlador and is given the form's own button bar and grid, so both sides act on the same
' controls.
Imports SUControls
Imports SULibrary
Imports GP.DAO
Imports GP
Imports GP.Comum

Public Class frmUnidadeOrcamentariaPELDEVEX
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrUnidadeOrcamentariaPELDEVEX)

    ''' <summary>
    ''' Cached controller, Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrUnidadeOrcamentariaPELDEVEX

    Public Function CriaAssociaControlador() As torravo.gp.clrUnidadeOrcamentariaPELDEVEX Implements SULibrary.ISUFormControlado(Of torravo.gp.clrUnidadeOrcamentariaPELDEVEX).CriaAssociaControlador
        Dim lclrUnidadeOrcamentariaPELDEVEX As New clrUnidadeOrcamentariaPELDEVEX(Me)
        lclrUnidadeOrcamentariaPELDEVEX.sbbButtonBar = sbbButtonBar
        lclrUnidadeOrcamentariaPELDEVEX.trgUniOrcamentaria = trgUniOrcamentaria
        CriaAssociaControlador = lclrUnidadeOrcamentariaPELDEVEX
    End Function
    Public ReadOnly Property Controlador() As torravo.gp.clrUnidadeOrcamentariaPELDEVEX Implements SULibrary.ISUFormControlado(Of torravo.gp.clrUnidadeOrcamentariaPELDEVEX).Controlador
        Get
            ' Every handler goes through this property, so the first event creates the controller
            ' and later events reuse it.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Controlador = glfControlador
        End Get
    End Property

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub trgUniOrcamentaria_ColumnChange() Handles trgUniOrcamentaria.ColumnChange
        Try
            Controlador.trgUniOrcamentaria_ColumnChange()
            ' The controller runs before the help context changes. Indices outside 1 to 4, such as
            ' 0, keep whatever help context was last set.
            Select Case trgUniOrcamentaria.ColumnIndex
                Case 1
                    trgUniOrcamentaria.HelpContextID = 620102
                Case 2
                    trgUniOrcamentaria.HelpContextID = 620103
                Case 3
                    trgUniOrcamentaria.HelpContextID = 620104
                Case 4
                    trgUniOrcamentaria.HelpContextID = 620105
            End Select
        Catch ex As Exception
            ' Errors from the controller or the switch go to supTrataErro instead of leaving the
            ' event.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
