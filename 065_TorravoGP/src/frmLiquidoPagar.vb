' Connects this form's controls to one clrLiquidoPagar controller, created the first time it is
' needed, and hands each control event in the region on to a same-named controller method. The
' controller is built with references to the form and to the controls it uses, and it does the
' actual work. The form does one job of its own. Before the calendar button of either payment-date
' field is handled, it works out a screen position and stores it in two shared globals. Because of
' that, the globals must be set before the controller call.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class frmLiquidoPagar
    Inherits frmBase
    Implements ISUFormControlado(Of clrLiquidoPagar)

#Region "Controladores Automaticos"

    ''' <summary>
    ''' Holds the single controller for this form and stays Nothing until Controlador is first read.
    ''' WithEvents allows Handles clauses on events the controller raises.
    ''' </summary>
    Private WithEvents glfControlador As clrLiquidoPagar
    ''' <summary>
    ''' Creates the controller on first read and returns that same instance afterwards. The control
    ''' references are therefore captured once, and a control replaced later would not be seen by
    ''' the controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrLiquidoPagar Implements ISUFormControlado(Of clrLiquidoPagar).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes the form and each control the controller needs. A new control that the controller
    ''' must use has to be added to this initializer. A direct call builds a second controller that
    ''' is not stored in glfControlador, so the handlers would keep using the first one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLiquidoPagar Implements ISUFormControlado(Of clrLiquidoPagar).CriaAssociaControlador
        Return New clrLiquidoPagar(Me) With {.cboSqCalculo = Me.cboSqCalculo, _
                                               .cboTpCalculo = Me.cboTpCalculo, _
                                               .mskdtRef = Me.mskdtRef, _
                                               .chkIgnoraBloqueado = Me.chkIgnoraBloqueado, _
                                               .chkInAgencia = Me.chkInAgencia, _
                                               .chkQuebraPaginaAgencia = Me.chkQuebraPaginaAgencia, _
                                               .chkinBanco = Me.chkinBanco, _
                                               .chkQuebraPaginaBanco = Me.chkQuebraPaginaBanco, _
                                               .chkinContaCorrente_000 = Me.chkinContaCorrente_000, _
                                               .chkinContaCorrente_001 = Me.chkinContaCorrente_001, _
                                               .chkinContaCorrente_002 = Me.chkinContaCorrente_002, _
                                               .chkinPagamento_000 = Me.chkinPagamento_000, _
                                               .chkinPagamento_001 = Me.chkinPagamento_001, _
                                               .chkinPagamento_002 = Me.chkinPagamento_002, _
                                               .chkParcela = Me.chkParcela, _
                                               .mskDataPagamentoAte = Me.mskDataPagamentoAte, _
                                               .sbbButtonBar = Me.sbbButtonBar, _
                                               .msknrAgencia = Me.msknrAgencia, _
                                               .msknrBanco = Me.msknrBanco, _
                                               .cmdDataLiquidoAte = Me.cmdDataLiquidoAte, _
                                               .cmdDataLiquidoDe = Me.cmdDataLiquidoDe, _
                                               .mskDataPagamentoDe = Me.mskDataPagamentoDe, _
                                               .fraCreditoBloqueado = Me.fraCreditoBloqueado, _
                                              .cboSqTotalizacao = Me.cboSqTotalizacao, _
                                              .CheckImpTipoContaCorrente = Me.CheckImpTipoContaCorrente}
    End Function

    ''' <summary>
    ''' The Enter, Leave and Click handlers take no sender or EventArgs, which VB's relaxed delegate
    ''' matching allows. They pass nothing to the controller, so it reads control state through its
    ''' own references.
    ''' </summary>
    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Controlador.cboSqCalculo_Leave()
    End Sub

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkIgnoraBloqueado_Leave() Handles chkIgnoraBloqueado.Leave
        Controlador.chkIgnoraBloqueado_Leave()
    End Sub

    Private Sub chkInAgencia_Click() Handles chkInAgencia.Click
        Controlador.chkInAgencia_Click()
    End Sub

    Private Sub chkInAgencia_Leave() Handles chkInAgencia.Leave
        Controlador.chkInAgencia_Leave()
    End Sub

    Private Sub chkinBanco_Click() Handles chkinBanco.Click
        Controlador.chkinBanco_Click()
    End Sub

    Private Sub chkinBanco_Leave() Handles chkinBanco.Leave
        Controlador.chkinBanco_Leave()
    End Sub

    Private Sub chkinContaCorrente_000_Leave() Handles chkinContaCorrente_000.Leave
        Controlador.chkinContaCorrente_000_Leave()
    End Sub

    Private Sub chkinContaCorrente_001_Leave() Handles chkinContaCorrente_001.Leave
        Controlador.chkinContaCorrente_001_Leave()
    End Sub

    Private Sub chkinContaCorrente_002_Leave() Handles chkinContaCorrente_002.Leave
        Controlador.chkinContaCorrente_002_Leave()
    End Sub

    Private Sub chkinPagamento_000_Click() Handles chkinPagamento_000.Click
        Controlador.chkinPagamento_000_Click()
    End Sub

    Private Sub chkinPagamento_000_Leave() Handles chkinPagamento_000.Leave
        Controlador.chkinPagamento_000_Leave()
    End Sub

    Private Sub chkinPagamento_001_Leave() Handles chkinPagamento_001.Leave
        Controlador.chkinPagamento_001_Leave()
    End Sub

    Private Sub chkinPagamento_002_Leave() Handles chkinPagamento_002.Leave
        Controlador.chkinPagamento_002_Leave()
    End Sub

    Private Sub chkParcela_Leave() Handles chkParcela.Leave
        Controlador.chkParcela_Leave()
    End Sub

    Private Sub chkQuebraPaginaAgencia_Leave() Handles chkQuebraPaginaAgencia.Leave
        Controlador.chkQuebraPaginaAgencia_Leave()
    End Sub

    Private Sub chkQuebraPaginaBanco_Leave() Handles chkQuebraPaginaBanco.Leave
        Controlador.chkQuebraPaginaBanco_Leave()
    End Sub

    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        Controlador.mskDataPagamentoAte_Enter()
    End Sub

    ''' <summary>
    ''' Passes the button-bar event name unchanged, so the controller decides what each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub msknrAgencia_ButtonClick() Handles msknrAgencia.ButtonClick
        Controlador.msknrAgencia_ButtonClick()
    End Sub

    Private Sub msknrBanco_ButtonClick() Handles msknrBanco.ButtonClick
        Controlador.msknrBanco_ButtonClick()
    End Sub

    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub

    Private Sub cmdDataLiquidoDe_Click() Handles cmdDataLiquidoDe.Click
        Controlador.cmdDataLiquidoDe_Click()
    End Sub

    ''' <summary>
    ''' Places the calendar at the field's bottom-right corner by adding the form offset to the
    ''' field's position. For example, form Top 100, field Top 40 and Height 20 give 160. The values
    ''' are written before the controller call because the globals otherwise keep the position from
    ''' the last field clicked.
    ''' </summary>
    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Try
            glbTopCalendario = CInt(Me.Top + mskDataPagamentoAte.Top + mskDataPagamentoAte.Height)
            glbLeftCalendario = CInt(Me.Left + mskDataPagamentoAte.Left + mskDataPagamentoAte.Width)

            Controlador.mskDataPagamentoAte_ButtonClick()
        Catch excErro As Exception
            ' Routes any failure from the position arithmetic or the controller through
            ' supTrataErro using the Err object rather than excErro.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same globals as the end-date field, so the last field clicked decides where the
    ''' calendar appears.
    ''' </summary>
    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Try
            glbTopCalendario = CInt(Me.Top + mskDataPagamentoDe.Top + mskDataPagamentoDe.Height)
            glbLeftCalendario = CInt(Me.Left + mskDataPagamentoDe.Left + mskDataPagamentoDe.Width)

            Controlador.mskDataPagamentoDe_ButtonClick()
        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Printing is handled entirely by the controller, using the control references it was given.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    ''' <summary>
    ''' Clearing the fields is also left to the controller, which holds references to all of them.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' If no control event has fired yet, reading Controlador here creates the controller before
    ''' its load logic runs.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef and is passed on as ByRef, so any value the controller writes goes back to
    ''' whoever raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' Leaving the end date is forwarded with no value, so the controller reads the field itself.
    ''' </summary>
    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub

    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        Controlador.mskDataPagamentoDe_Enter()
    End Sub

    ''' <summary>
    ''' Leaving the start date is forwarded in the same way as the end date.
    ''' </summary>
    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub

    ''' <summary>
    ''' Leaving the agency field is forwarded like the calendar fields, but no position is computed
    ''' here.
    ''' </summary>
    Private Sub msknrAgencia_Leave() Handles msknrAgencia.Leave
        Controlador.msknrAgencia_Leave()
    End Sub

    ''' <summary>
    ''' Leaving the bank field is forwarded the same way as the agency field.
    ''' </summary>
    Private Sub msknrBanco_Leave() Handles msknrBanco.Leave
        Controlador.msknrBanco_Leave()
    End Sub

#End Region

End Class
