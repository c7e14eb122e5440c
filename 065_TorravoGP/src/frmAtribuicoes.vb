''' <summary>
''' The form keeps no logic of its own: each event it handles is forwarded to one clrAtribuicoes
''' controller. These events are button and button-bar actions, form load and paint, leaving the
''' code fields, and grid cell changes and row inserts or deletes. The controller is created on
''' first use of Controlador. It is given the form and references to its controls, so it works on
''' them directly.
''' </summary>
Public Class frmAtribuicoes
    Implements SULibrary.ISUFormControlado(Of clrAtribuicoes)


    ''' <summary>
    ''' Nothing until Controlador is first read; after that it holds the single controller that
    ''' every handler shares.
    ''' </summary>
    Private glfControlador As clrAtribuicoes

    Public ReadOnly Property Controlador As clrAtribuicoes Implements SULibrary.ISUFormControlado(Of clrAtribuicoes).Controlador
        Get
            ' The controller is created only on first access, so its state lasts across events. A
            ' direct call to CriaAssociaControlador would build a separate controller that is not
            ' stored here.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAtribuicoes Implements ISUFormControlado(Of clrAtribuicoes).CriaAssociaControlador
        ' The initializer copies the controls' current references, so a control that is still
        ' Nothing at this point stays Nothing in the controller.
        Return New clrAtribuicoes(Me) With {
                    .cmdCargoCadastrado = cmdCargoCadastrado,
            .mskCdCargo = mskCdCargo,
            .txtcdFuncao = txtcdFuncao,
            .cmdFuncaoCadastrada = cmdFuncaoCadastrada,
            .sbbButtonBar = sbbButtonBar,
            .TrgAtribuicoes = TrgAtribuicoes,
            .lbldsCargo = lbldsCargo,
            .lbldsFuncao = lbldsFuncao
            }
    End Function

    Private Sub cmdCargoCadastrado_Click() Handles cmdCargoCadastrado.Click
        Controlador.cmdCargoCadastrado_Click()
    End Sub

    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()
    End Sub

    Private Sub txtcdFuncao_ButtonClick() Handles txtcdFuncao.ButtonClick
        Controlador.txtcdFuncao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFuncaoCadastrada_Click() Handles cmdFuncaoCadastrada.Click
        Controlador.cmdFuncaoCadastrada_Click()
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

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()
    End Sub

    Private Sub trgAtribuicoes_CellChange() Handles TrgAtribuicoes.CellChange
        Controlador.trgAtribuicoes_CellChange()
    End Sub

    ''' <summary>
    ''' The grid's row number is passed on unchanged; the controller decides what it means.
    ''' </summary>
    Private Sub trgAtribuicoes_RowInsert(Row As Integer) Handles TrgAtribuicoes.RowInsert
        Controlador.trgAtribuicoes_RowInsert(Row)
    End Sub

    Private Sub trgAtribuicoes_RowDelete(Row As Integer) Handles TrgAtribuicoes.RowDelete
        Controlador.trgAtribuicoes_RowDelete(Row)
    End Sub

    Private Sub txtcdFuncao_Leave() Handles txtcdFuncao.Leave
        Controlador.txtcdFuncao_Leave()
    End Sub
End Class
