' A form that keeps no logic of its own. Every event handler it wires forwards straight to a
' controller of type clrParametrosOficioPagamento. The controller is built lazily on first access
' to Controlador and receives the form itself plus references to its topic mask, group combo,
' description box, button bar, field grid and label. Since each handler goes through Controlador,
' whichever event fires first creates the controller, usually Load, and all later events share
' that one instance.
Partial Public Class frmParametrosOficioPagamento
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrParametrosOficioPagamento)

	''' <summary>
	''' Cached controller. It stays Nothing until Controlador is first read and is assigned only
	''' there.
	''' </summary>
	Private glfControlador As clrParametrosOficioPagamento

#Region " Código gerado pelo SU "

	Public ReadOnly Property Controlador() As clrParametrosOficioPagamento Implements SULibrary.ISUFormControlado(Of clrParametrosOficioPagamento).Controlador
		Get
			' The null check makes CriaAssociaControlador run once per form, so every handler
			' reaches the same controller.
			If Me.glfControlador Is Nothing Then Me.glfControlador = Me.CriaAssociaControlador

			Return Me.glfControlador
		End Get
	End Property

	''' <summary>
	''' Calling this directly builds a fresh controller that is not stored in glfControlador.
	''' </summary>
	Public Function CriaAssociaControlador() As clrParametrosOficioPagamento Implements ISUFormControlado(Of clrParametrosOficioPagamento).CriaAssociaControlador
		' The controller gets the form as owner and then the same control objects, so it works on
		' the live controls, not copies.
		Dim clrParam As New clrParametrosOficioPagamento(Me)

		clrParam.mskcdTopico = Me.mskcdTopico
		clrParam.cboGrupo = Me.cboGrupo
		clrParam.txtDsTopico = Me.txtDsTopico
		clrParam.sbbButtonBar = Me.sbbButtonBar
		clrParam.tgrnrCampo = Me.tgrnrCampo
		clrParam.Label1 = Me.Label1

		Return clrParam
	End Function

    Private Sub mskcdTopico_ButtonClick() Handles mskcdTopico.ButtonClick
        Controlador.mskcdTopico_ButtonClick()
    End Sub


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdTopico_Leave() Handles mskcdTopico.Leave
        Controlador.mskcdTopico_Leave()
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed through unchanged.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub

    Private Sub txtdsTopico_Leave() Handles txtDsTopico.Leave
        Controlador.txtdsTopico_Leave()
    End Sub



#End Region

End Class
