' A form whose event handlers do no work of their own: each one forwards its arguments to a
' controller of type clrMovimentoParcelasPecunia. The controller is created on the first read of
' Controlador, receiving the form itself plus references to its grid, button bar, masked date and
' contract fields, name and registration text boxes and query button. The controls are copied into
' the controller at that moment, so that first read must happen after the designer code has
' created them. Otherwise the controller keeps Nothing for those controls.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class frmMovimentoParcelasPecunia
    Inherits frmBase
    Implements ISUFormControlado(Of clrMovimentoParcelasPecunia)
#Region "Controlador"
    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, and later
    ''' reads return the same instance.
    ''' </summary>
    Private glfControlador As clrMovimentoParcelasPecunia
    Public ReadOnly Property Controlador As clrMovimentoParcelasPecunia Implements ISUFormControlado(Of clrMovimentoParcelasPecunia).Controlador
        Get
            ' Lazy creation means every handler below shares one controller per form instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes Me so the controller can reach the form. The object initializer then copies the
    ''' current value of each control field.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoParcelasPecunia Implements ISUFormControlado(Of clrMovimentoParcelasPecunia).CriaAssociaControlador
        Return New clrMovimentoParcelasPecunia(Me) With {.mskFaixaTempo = mskFaixaTempo, _
                                                         .mskInicioConcessao = mskInicioConcessao, _
                                                         .mskInicioPeriodo = mskInicioPeriodo, _
                                                         .sbbButtonBar = sbbButtonBar, _
                                                         .trgParcelaPecunia = trgParcelaPecunia, _
                                                         .mskSqContrato = mskSqContrato, _
                                                         .txtNmFuncionario = txtNmFuncionario, _
                                                         .txtCdMatricula = txtCdMatricula, _
                                                         .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica}
    End Function

    ''' <summary>
    ''' Cancel is ByRef, so a True set by the controller comes back to the grid and cancels the
    ''' click.
    ''' </summary>
    Private Sub trgParcelaPecunia_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgParcelaPecunia.ClickOnPoint
        Controlador.trgParcelaPecunia_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    ''' <summary>
    ''' The colour and font arguments are ByRef, so the values the controller assigns for this cell
    ''' are the ones the grid uses to draw it.
    ''' </summary>
    Private Sub trgParcelaPecunia_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgParcelaPecunia.FetchAttributes
        Controlador.trgParcelaPecunia_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub


    ''' <summary>
    ''' Print, clear and save on the button bar each map one-to-one to a controller method of the
    ''' same name.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    ''' <summary>
    ''' The three masked fields share one pattern: each field's button click, Enter and Leave go to
    ''' matching controller methods.
    ''' </summary>
    Private Sub mskFaixaTempo_ButtonClick() Handles mskFaixaTempo.ButtonClick
        Controlador.mskFaixaTempo_ButtonClick()
    End Sub

    Private Sub mskFaixaTempo_Enter() Handles mskFaixaTempo.Enter
        Controlador.mskFaixaTempo_Enter()
    End Sub


    Private Sub mskFaixaTempo_Leave() Handles mskFaixaTempo.Leave
        Controlador.mskFaixaTempo_Leave()
    End Sub



    Private Sub mskInicioConcessao_ButtonClick() Handles mskInicioConcessao.ButtonClick
        Controlador.mskInicioConcessao_ButtonClick()
    End Sub

    Private Sub mskInicioConcessao_Enter() Handles mskInicioConcessao.Enter
        Controlador.mskInicioConcessao_Enter()
    End Sub

    Private Sub mskInicioConcessao_Leave() Handles mskInicioConcessao.Leave
        Controlador.mskInicioConcessao_Leave()
    End Sub

    Private Sub mskInicioPeriodo_ButtonClick() Handles mskInicioPeriodo.ButtonClick
        Controlador.mskInicioPeriodo_ButtonClick()
    End Sub

    Private Sub mskInicioPeriodo_Enter() Handles mskInicioPeriodo.Enter
        Controlador.mskInicioPeriodo_Enter()
    End Sub

    Private Sub mskInicioPeriodo_Leave() Handles mskInicioPeriodo.Leave
        Controlador.mskInicioPeriodo_Leave()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

   
    ''' <summary>
    ''' Cancel is a ByRef Short passed straight through, so the controller's value is what the
    ''' caller sees.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' Leaving the contract number field hands control to the controller's matching method.
    ''' </summary>
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        Controlador.msksqContrato_Leave()
    End Sub


#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
