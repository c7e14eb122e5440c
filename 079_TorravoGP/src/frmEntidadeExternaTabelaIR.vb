' Windows form for a table record with tax-table code, return code, description, minimum retention
' value and discount percentage, which keeps no logic of its own. Every handler shown forwards its
' event without arguments to one clrEntidadeExternaTabelaIR controller. The controller is built
' lazily on first use of Controlador by CriaAssociaControlador, which hands it this form and the
' form's own control objects. Both sides therefore act on the same text boxes, button bar and
' navigation buttons.
Partial Public Class frmEntidadeExternaTabelaIR
    Inherits frmBase

    Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaTabelaIR)

    ''' <summary>
    ''' The first read builds the controller and caches it, so every later handler reaches the same
    ''' instance and whatever state it keeps between events.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrEntidadeExternaTabelaIR Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaTabelaIR).Controlador
        Get
            Dim objTabelaIR_Aux As clrEntidadeExternaTabelaIR
            If (glfControlador Is Nothing) Then
                objTabelaIR_Aux = CriaAssociaControlador()
                glfControlador = objTabelaIR_Aux
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Assigned only inside the Controlador getter; other code should read Controlador rather than
    ''' this field, which stays Nothing until the first access.
    ''' </summary>
    Private glfControlador As clrEntidadeExternaTabelaIR

    Private Sub cmdUltimoforma_Click() Handles cmdUltimoForma.Click
        Controlador.cmdUltimoforma_Click()
    End Sub

#Region "     Função CriaAssociaControlador "

    ''' <summary>
    ''' The controls are passed as references, not copies, so anything the controller changes on
    ''' them shows on this form at once.
    ''' </summary>
    Function CriaAssociaControlador() As clrEntidadeExternaTabelaIR Implements ISUFormControlado(Of clrEntidadeExternaTabelaIR).CriaAssociaControlador

        Dim objControlador As New clrEntidadeExternaTabelaIR(Me)

        With objControlador
            .mskcdTabIR = mskcdTabIR
            .mskcdRetIR = mskcdRetIR
            .sbbButtonBar = sbbButtonBar
            .txtDescricao = txtDescricao
            .cmdFormaAnterior = cmdFormaAnterior
            .txtvlMinimoRetencao = txtvlMinimoRetencao
            .txtPercentualDesconto = txtPercentualDesconto
            .cmdPrimeiroForma = cmdPrimeiroForma
            .cmdProximoForma = cmdProximoForma
            .cmdUltimoForma = cmdUltimoForma
        End With

        ' Returns through the function name rather than a Return statement.
        CriaAssociaControlador = objControlador

    End Function

#End Region


#Region "     Métodos dos Eventos "

#Region " Código e Descrição "

    ''' <summary>
    ''' These handlers discard sender and event arguments; the controller works only from the
    ''' control references it was given.
    ''' </summary>
    Private Sub mskcdTabIR_ButtonClick() Handles mskcdTabIR.ButtonClick
        Controlador.mskcdTabIR_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
        Controlador.cmdformaAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroforma_Click() Handles cmdPrimeiroForma.Click
        Controlador.cmdPrimeiroforma_Click()
    End Sub

    Private Sub cmdProximoforma_Click() Handles cmdProximoForma.Click
        Controlador.cmdProximoforma_Click()
    End Sub

#End Region

#Region "Loading form"
    ''' <summary>
    ''' Runs the controller's load logic, creating the controller first if no other handler has done
    ''' so yet.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub


#End Region

#Region "Validações"

    Private Sub mskcdRetIR_Leave() Handles mskcdRetIR.Leave
        Controlador.mskcdRetIR_Leave()

    End Sub

    Private Sub mskcdTabIR_Leave() Handles mskcdTabIR.Leave

        Controlador.mskcdTabIR_Leave()

    End Sub

    Private Sub txtDescricao_Leave() Handles txtDescricao.Leave
        Controlador.txtDescricao_Leave()

    End Sub

    ''' <summary>
    ''' The Enter and Leave handlers for the two numeric fields come in pairs, each pair driven by
    ''' the same controller.
    ''' </summary>
    Private Sub txtPercentualDesconto_Enter() Handles txtPercentualDesconto.Enter
        Controlador.txtPercentualDesconto_Enter()
    End Sub

    Private Sub txtPercentualDesconto_Leave() Handles txtPercentualDesconto.Leave
        Controlador.txtPercentualDesconto_Leave()

    End Sub

    Private Sub txtvlMinimoRetencao_Enter() Handles txtvlMinimoRetencao.Enter
        Controlador.txtvlMinimoRetencao_Enter()
    End Sub

    Private Sub txtvlMinimoRetencao_Leave() Handles txtvlMinimoRetencao.Leave
        Controlador.txtvlMinimoRetencao_Leave()
    End Sub
#End Region

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
