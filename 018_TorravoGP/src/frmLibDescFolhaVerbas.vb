' Screen class that owns its controls and forwards each event it handles to a controller of type
' clrLibDescFolhaVerbas, keeping no logic of its own. The controller is built on first use of the
' Controlador property. It receives the form and references to the combo box, the button bar, the
' two masked fields and the grid. Each handler calls the controller method with the matching name,
' so all state and behaviour live in the controller. Handler arguments, including the ByRef ones,
' pass straight through.
#Region " Imports "

Imports SUControls
Imports SULibrary
Imports Torravo.GP.Sistemas.Comuns

#End Region

Public Class frmLibDescFolhaVerbas
    Inherits frmBase
    Implements ISUFormControlado(Of clrLibDescFolhaVerbas)

#Region " Enumerados "

#End Region

#Region " Declarações "

#End Region

#Region " Métodos e Propriedades Privadas "

#End Region

#Region " Métodos e Propriedades Públicas "

    ''' <summary>
    ''' Cached controller, Nothing until the first call to Controlador, then reused for the life of
    ''' the form.
    ''' </summary>
    Private glfControlador As clrLibDescFolhaVerbas

    ''' <summary>
    ''' Lazy creation: whichever event fires first, usually Load or Paint, builds the controller, so
    ''' handlers never see Nothing.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrLibDescFolhaVerbas Implements ISUFormControlado(Of clrLibDescFolhaVerbas).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLibDescFolhaVerbas Implements ISUFormControlado(Of clrLibDescFolhaVerbas).CriaAssociaControlador
        ' The object initializer hands over the live control instances after construction, so the
        ' controller acts on this form's controls rather than on copies it builds itself.
        Return New clrLibDescFolhaVerbas(Me) With {.cboOrigemValorConsignado = cboOrigemValorConsignado, _
                                                   .sbbButtonBar = sbbButtonBar, _
                                                   .txtCdVerbaSalarioBase = txtCdVerbaSalarioBase, _
                                                   .txtVerbaLimiteCredito = txtVerbaLimiteCredito, _
                                                   .tgrVerba = tgrVerba}
    End Function

#Region " SUControls.SUComboBox(s) "

    Private Sub cboOrigemValorConsignado_Leave() Handles cboOrigemValorConsignado.Leave
        Controlador.cboOrigemValorConsignado_Leave()
    End Sub

#End Region

#Region " SUControls.SUForm "

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

#End Region

#Region " SUControls.SUButtonBar(s) "

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

#End Region

#Region " frmLibDescFolhaVerbas "

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value set by the controller reaches the caller and can decide whether
    ''' the unload goes ahead.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

#End Region

#Region " SUControls.SUGrid(s) "

    Private Sub tgrVerba_CellChange() Handles tgrVerba.CellChange
        Controlador.tgrVerba_CellChange()
    End Sub

    Private Sub tgrVerba_Click() Handles tgrVerba.Click
        Controlador.tgrVerba_Click()
    End Sub

    Private Sub tgrVerba_ButtonClick() Handles tgrVerba.ButtonClick
        Controlador.tgrVerba_ButtonClick()
    End Sub

    Private Sub tgrVerba_Enter() Handles tgrVerba.Enter
        Controlador.tgrVerba_Enter()
    End Sub

    ''' <summary>
    ''' Row is the grid row index as raised by the grid, passed on unchanged.
    ''' </summary>
    Private Sub tgrVerba_RowInsert(ByVal Row As Integer) Handles tgrVerba.RowInsert
        Controlador.tgrVerba_RowInsert(Row)
    End Sub

    Private Sub tgrVerba_RowDelete(ByVal Row As Integer) Handles tgrVerba.RowDelete
        Controlador.tgrVerba_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so any change the controller makes to the key code is seen by the grid
    ''' after this handler returns.
    ''' </summary>
    Private Sub tgrVerba_KeyPress(ByRef KeyAscii As Short) Handles tgrVerba.KeyPress
        Controlador.tgrVerba_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrVerba_Leave() Handles tgrVerba.Leave
        Controlador.tgrVerba_Leave()
    End Sub

#End Region

#Region " SUControls.SUMask(s) "

    Private Sub txtCdVerbaSalarioBase_ButtonClick() Handles txtCdVerbaSalarioBase.ButtonClick
        Controlador.txtCdVerbaSalarioBase_ButtonClick()
    End Sub

    Private Sub txtCdVerbaSalarioBase_Leave() Handles txtCdVerbaSalarioBase.Leave
        Controlador.txtCdVerbaSalarioBase_Leave()
    End Sub

    Private Sub txtVerbaLimiteCredito_ButtonClick() Handles txtVerbaLimiteCredito.ButtonClick
        Controlador.txtVerbaLimiteCredito_ButtonClick()
    End Sub

    Private Sub txtVerbaLimiteCredito_Leave() Handles txtVerbaLimiteCredito.Leave
        Controlador.txtVerbaLimiteCredito_Leave()
    End Sub

#End Region

#End Region

End Class
