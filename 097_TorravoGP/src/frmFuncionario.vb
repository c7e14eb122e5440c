' The form is a thin shell that routes its toolbar actions, the query button click, its lifecycle
' routines and each field's Leave event to a clrFuncionario controller. The controller is built
' lazily on first use of Controlador and receives references to the form's own controls, so it
' works on the same control instances the user edits. Every handler shown holds no logic of its
' own and only calls the same-named controller method.
Imports SULibrary

Partial Public Class frmFuncionario
    Inherits frmBase

    Implements ISUFormControlado(Of clrFuncionario)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller that every
    ''' later handler call reuses.
    ''' </summary>
    Private glfControlador As clrFuncionario

    Public ReadOnly Property Controlador As clrFuncionario Implements ISUFormControlado(Of clrFuncionario).Controlador
        Get
            ' Lazy creation means whichever event fires first builds the controller, and later
            ' events find it already set.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFuncionario Implements ISUFormControlado(Of clrFuncionario).CriaAssociaControlador
        ' Each control is handed to the controller by reference; a control left out of this list
        ' cannot be reached by the controller.
        Return New clrFuncionario(Me) With {.sbbButtonBar = Me.sbbButtonBar, .txtCdMatricula = Me.txtCdMatricula, .mskSqContrato = Me.mskSqContrato, .txtNmFuncionario = Me.txtNmFuncionario, .txtSgEstadoCarteira = Me.txtSgEstadoCarteira, .optMasc = Me.optMasc, .mskDtNascimento = Me.mskDtNascimento, .mskNrCarteiraprof = Me.mskNrCarteiraprof, .txtNrSerieCarteiraProf = Me.txtNrSerieCarteiraProf, .mskNrPis = Me.mskNrPis, .mskdtAdmissao = Me.mskdtAdmissao, .mskDtRescisao = Me.mskDtRescisao, .mskCdCargo = Me.mskCdCargo, .mskNivelCargo = Me.mskNivelCargo, .mskcdFuncaoCargo = Me.mskcdFuncaoCargo, .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica, .optFem = Me.optFem}
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns to it reaches the caller of
    ''' Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' Each field's Leave event runs the controller method with the matching name as focus moves
    ''' off that field.
    ''' </summary>
    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()
    End Sub

    Private Sub mskDtAdmissao_Leave() Handles mskdtAdmissao.Leave
        Controlador.mskDtAdmissao_Leave()
    End Sub

    Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave
        Controlador.mskDtNascimento_Leave()
    End Sub

    Private Sub mskNivelCargo_Leave() Handles mskNivelCargo.Leave
        Controlador.mskNivelCargo_Leave()
    End Sub

    Private Sub mskNrCarteiraProf_Leave() Handles mskNrCarteiraprof.Leave
        Controlador.mskNrCarteiraProf_Leave()
    End Sub

    Private Sub mskNrPis_Leave() Handles mskNrPis.Leave
        Controlador.mskNrPis_Leave()
    End Sub

    Private Sub optFem_Leave() Handles optFem.Leave
        Controlador.optFem_Leave()
    End Sub

    Private Sub optMasc_Leave() Handles optMasc.Leave
        Controlador.optMasc_Leave()
    End Sub

    Private Sub txtNrSerieCarteiraProf_Leave() Handles txtNrSerieCarteiraProf.Leave
        Controlador.txtNrSerieCarteiraProf_Leave()
    End Sub

    Private Sub txtSgEstadoCarteira_Leave() Handles txtSgEstadoCarteira.Leave
        Controlador.txtSgEstadoCarteira_Leave()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender and e reach the controller unchanged.
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
