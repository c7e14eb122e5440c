' Hosts a screen that holds no logic of its own: every shown button-bar, query-button, grid and
' form handler forwards straight to one clrMovimentoEscala controller, which does the work. The
' controller is built the first time Controlador is read and then reused. So all handlers share
' that one instance and the control references it was given when it was created.
Imports SULibrary

Public Class frmMovimentoEscala
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrMovimentoEscala)

    Private glfControlador As clrMovimentoEscala

    Public ReadOnly Property Controlador() As clrMovimentoEscala Implements SULibrary.ISUFormControlado(Of clrMovimentoEscala).Controlador
        Get
            ' The controller is created on first read and cached in the field, so later events
            ' reuse it instead of building a new controller each time.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrMovimentoEscala Implements SULibrary.ISUFormControlado(Of clrMovimentoEscala).CriaAssociaControlador
        ' Hands the controller the form itself plus references to six of its controls, so the
        ' controller can read and change them directly.
        CriaAssociaControlador = New clrMovimentoEscala(Me) With
        {
            .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
            .txtCdMatricula = txtCdMatricula,
            .sbbButtonBar = sbbButtonBar,
            .mskSqContrato = mskSqContrato,
            .trgMovimentoEscala = trgMovimentoEscala,
            .txtNmFuncionario = txtNmFuncionario
            }
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets here is seen by whoever called
    ''' this handler.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgMovimentoEscala_Click() Handles trgMovimentoEscala.Click
        Controlador.trgMovimentoEscala_Click()
    End Sub
    Private Sub trgMovimentoEscala_ButtonClick() Handles trgMovimentoEscala.ButtonClick
        Controlador.trgMovimentoEscala_ButtonClick()
    End Sub
    ''' <summary>
    ''' The grid's row index is passed on unchanged, so the controller decides what inserting or
    ''' deleting that row means.
    ''' </summary>
    Private Sub trgMovimentoEscala_RowInsert(ByVal row As Integer) Handles trgMovimentoEscala.RowInsert
        Controlador.trgMovimentoEscala_RowInsert(row)
    End Sub
    Private Sub trgMovimentoEscala_RowDelete(ByVal row As Integer) Handles trgMovimentoEscala.RowDelete
        Controlador.trgMovimentoEscala_RowDelete(row)
    End Sub
    Private Sub trgMovimentoEscala_Leave() Handles trgMovimentoEscala.Leave
        Controlador.trgMovimentoEscala_Leave()
    End Sub

End Class
