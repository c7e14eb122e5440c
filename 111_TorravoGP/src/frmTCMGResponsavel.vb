' Routes this form's user events to a clrTCMGResponsavel controller that holds the screen's
' behaviour. The controller is built on first use and receives the form and references to its
' grid, name field, navigation buttons, button bar and masked document fields. Every event handler
' below forwards, without extra logic, to the controller method of the same name. Handlers read
' the controller through Controlador, so they all share one cached instance.
Option Explicit On
Option Strict On

Imports SULibrary
Imports Torravo.GP.Dominio

Partial Public Class frmTCMGResponsavel
    Implements SULibrary.ISUFormControlado(Of clrTCMGResponsavel)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller used by
    ''' every handler.
    ''' </summary>
    Private glfControlador As clrTCMGResponsavel

#Region " ISUFormControlado "

    ReadOnly Property Controlador() As clrTCMGResponsavel Implements SULibrary.ISUFormControlado(Of clrTCMGResponsavel).Controlador
        Get
            ' Lazy creation: whichever event arrives first, usually Load, triggers construction,
            ' and later reads reuse the cached object.
            If (glfControlador Is Nothing) Then
                glfControlador = Me.CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Calling this directly returns a fresh controller that is not stored in glfControlador, so
    ''' the event handlers will not use it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCMGResponsavel Implements SULibrary.ISUFormControlado(Of clrTCMGResponsavel).CriaAssociaControlador
        ' The object initializer assigns these properties after the constructor returns, so the
        ' constructor itself sees only the form. The controller keeps whatever the control fields
        ' hold at this moment.
        Return New clrTCMGResponsavel(Me) With {.trgVigencia = Me.trgVigencia _
                                                , .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica _
                                                , .txtnmPessoa = Me.txtnmPessoa _
                                                , .lblNome = Me.lblNome _
                                                , .cmdPrimeiraPessoa = Me.cmdPrimeiraPessoa _
                                                , .cmdPessoaAnterior = Me.cmdPessoaAnterior _
                                                , .cmdProximaPessoa = Me.cmdProximaPessoa _
                                                , .cmdUltimaPessoa = Me.cmdUltimaPessoa _
                                                , .sbbButtonBar = Me.sbbButtonBar _
                                                , .mskcdNumIdentidade = Me.mskcdNumIdentidade _
                                                , .mskOrgao = Me.mskOrgao _
                                                , .mskCPF = Me.mskCPF _
                                               }


    End Function

#End Region

#Region "Eventos Form"

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        Me.Controlador.cmdPessoaAnterior_Click()
    End Sub

    Private Sub cmdPrimeiraPessoa_Click() Handles cmdPrimeiraPessoa.Click
        Me.Controlador.cmdPrimeiraPessoa_Click()
    End Sub

    Private Sub cmdProximaPessoa_Click() Handles cmdProximaPessoa.Click
        Me.Controlador.cmdProximaPessoa_Click()
    End Sub

    Private Sub cmdUltimaPessoa_Click() Handles cmdUltimaPessoa.Click
        Me.Controlador.cmdUltimaPessoa_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The deleted row index reaches the controller unchanged.
    ''' </summary>
    Private Sub trgVigencia_RowDelete(ByVal Row As Integer) Handles trgVigencia.RowDelete
        Me.Controlador.trgVigencia_RowDelete(Row)
    End Sub


    Private Sub txtnmPessoa_ButtonClick() Handles txtnmPessoa.ButtonClick
        Me.Controlador.txtnmPessoa_ButtonClick()
    End Sub


    Private Sub txtnmPessoa_Leave() Handles txtnmPessoa.Leave
        Me.Controlador.txtnmPessoa_Leave()
    End Sub


#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
