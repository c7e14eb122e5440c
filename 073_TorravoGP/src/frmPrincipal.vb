' Wires the main form's events to a clrPrincipal controller that holds the screen's logic. The
' form keeps one controller in a private field. That controller is built on first access through
' the Controlador property and is given references to the date boxes, frames, check boxes, option
' buttons, button bar and file-name box. Each event handler only forwards to the controller method
' of the same name. Behaviour changes therefore belong in the controller, and any control it needs
' must also be added to the initializer list in CriaAssociaControlador.
Option Strict Off

Imports VBLibrary
Imports GP.Comum
Imports SUControls
Imports SULibrary

Partial Public Class frmPrincipal
    Inherits frmBase
    Implements ISUFormControlado(Of clrPrincipal)

    ''' <summary>
    ''' Cached controller: it stays Nothing until Controlador is first read, and from then on every
    ''' handler shares this one instance.
    ''' </summary>
    Private glfControlador As clrPrincipal

    Public ReadOnly Property Controlador As clrPrincipal Implements ISUFormControlado(Of clrPrincipal).Controlador

        Get
            ' Lazy creation: the first caller builds the controller and later calls reuse it, so
            ' any state the controller keeps carries over from one event to the next.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get

    End Property

    Public Function CriaAssociaControlador() As clrPrincipal Implements ISUFormControlado(Of clrPrincipal).CriaAssociaControlador

        ' Each call builds a new controller holding the form's current control references. Calling
        ' this directly instead of through Controlador gives a second instance that is not stored
        ' in glfControlador.
        Return New clrPrincipal(Me) With {
           .panStatus = Me.panStatus,
           .pnlAviso = Me.pnlAviso,
           .mskDtDe = Me.mskDtDe,
           .mskDtAte = Me.mskDtAte,
           .Frame1 = Me.Frame1,
           .Frame2 = Me.Frame2,
           .Frame3 = Me.Frame3,
           .Frame4 = Me.Frame4,
           .Frame5 = Me.Frame5,
           .chkNulo = Me.chkNulo,
           .cboTabelas = Me.cboTabelas,
           .chkEnter = Me.chkEnter,
           .chkHistoricoSalarial = Me.chkHistoricoSalarial,
           .chkPeriodosFeriasDuplo = Me.chkPeriodosFeriasDuplo,
           .chkPeriodosFerias = Me.chkPeriodosFerias,
           .chkDiasAdquiridos = Me.chkDiasAdquiridos,
           .chkPeriodo13 = Me.chkPeriodo13,
           .chk14Sal = Me.chk14Sal,
           .chkReorganiza = Me.chkReorganiza,
           .chkHistoricoVinculo = Me.chkHistoricoVinculo,
           .chkFundoPrevidencia = Me.chkFundoPrevidencia,
           .chkVerba1198 = Me.chkVerba1198,
           .optHorasEscala = Me.optHorasEscala,
           .optValorLancado = Me.optValorLancado,
           .chkVlRHoraFicha = Me.chkVlRHoraFicha,
           .chkAtualizaqtHorasIntegral = Me.chkAtualizaqtHorasIntegral,
           .chkMovtoFalta = Me.chkMovtoFalta,
           .chkDirf = Me.chkDirf,
           .chkVerbaLoop = Me.chkVerbaLoop,
           .chkClone = Me.chkClone,
           .optExcluiClone = Me.optExcluiClone,
           .optRetornaClone = Me.optRetornaClone,
           .optListaClone = Me.optListaClone,
           .chkAtualizaChaveClone = Me.chkAtualizaChaveClone,
           .chkProgressaoFuncional = Me.chkProgressaoFuncional,
           .chkPeriodoFeriasExcedentes = Me.chkPeriodoFeriasExcedentes,
           .chkDtCalculoRescisao = Me.chkDtCalculoRescisao,
           .chkAbreviaNome = Me.chkAbreviaNome,
           .chkPerFeriasDuplos = Me.chkPerFeriasDuplos,
           .chkExcluiMvtoVariavel = Me.chkExcluiMvtoVariavel,
           .chkLiquido = Me.chkLiquido,
           .chkRCdatainiciovalidade = Me.chkRCdatainiciovalidade,
           .sbbButtonBar = Me.sbbButtonBar,
           .checkDependentes = Me.checkDependentes,
           .cmd = Me.cmd,
           .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao
                                                       }

    End Function

    ''' <summary>
    ''' Like every handler below, this one does nothing itself and only passes the event to the
    ''' shared controller.
    ''' </summary>
    Private Sub chkClone_Click() Handles chkClone.Click

        Controlador.chkClone_Click()

    End Sub

    Private Sub chkNulo_Click() Handles chkNulo.Click

        Controlador.chkNulo_Click()

    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        ' Cancel and UnloadMode are ByRef, so a value the controller assigns to Cancel is passed
        ' back to this routine's caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub Form_Load()

        Controlador.Form_Load()

    End Sub

    Private Sub MskDtAte_Leave() Handles mskDtAte.Leave

        Controlador.MskDtAte_Leave()

    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave

        Controlador.mskDtDe_Leave()

    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick

        Controlador.txtNMArquivoIntegracao_ButtonClick()

    End Sub

    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress

        ' KeyAscii is passed by reference, so any change the controller makes to it is seen by
        ' whoever raised the KeyPress event.
        Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)

    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave

        Controlador.txtNMArquivoIntegracao_Leave()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()

        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False

    End Sub

End Class
