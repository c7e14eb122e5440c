' Forwards the Leave events of two masked text boxes for economic activity codes to the form's
' controller, so the handling of each code runs there rather than in the form.
Imports SUControls.SUMaskedTextBox
Imports GP.Extensoes

Imports GP.DAO
Imports GP.Dominio
Imports VB = Microsoft.VisualBasic

Imports GARMETIX.eSocial.eSocialFila

Imports SULibrary
Imports GARMETIX.GP.Utils

Imports LayoutsESocial
Imports GARMETIX.eSocial
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.eSocial.Model
Imports SUControls
Imports GP.Toast
Imports GP.Global

Partial Public Class frmManutencaoEmpresa
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrManutencaoEmpresa)

#Region "Controles"

    ''' <summary>
    ''' The Handles clause binds this sub to the control, so renaming the control means renaming it
    ''' here too.
    ''' </summary>
    Private Sub mskCdAtividadeEconomicaPreponderante_Leave() Handles mskCdAtividadeEconomicaPreponderante.Leave
        Controlador.mskCdAtividadeEconomicaPreponderante_Leave()
    End Sub

    ''' <summary>
    ''' This is the same forwarding as above, for the second activity code box.
    ''' </summary>
    Private Sub mskCdAtividadeEconomica_Leave() Handles mskCdAtividadeEconomica.Leave
        Controlador.mskCdAtividadeEconomica_Leave()
    End Sub

#End Region

End Class
