''' <summary>
''' A Windows form that holds no logic of its own and hands all of its behaviour to a
''' clrCargosSalarios controller. The Controlador property creates the controller on first use,
''' giving it the form and its classification combo, button bar, reference date box, two print
''' checkboxes and three employee-inclusion options. Each handler then forwards its event to the
''' controller method with the same name.
''' </summary>
Public Class frmCargosSalarios
    Implements SULibrary.ISUFormControlado(Of clrCargosSalarios)

    Private glfControlador As clrCargosSalarios
    Public ReadOnly Property Controlador As clrCargosSalarios Implements SULibrary.ISUFormControlado(Of clrCargosSalarios).Controlador
        Get
            ' The first access creates and caches the controller, and later calls reuse it, so its
            ' state lasts as long as the form.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrCargosSalarios Implements SULibrary.ISUFormControlado(Of clrCargosSalarios).CriaAssociaControlador
        ' The object initializer assigns these control references after the constructor has run,
        ' so the constructor itself cannot rely on them.
        Return New clrCargosSalarios(Me) With {.cboClassificacao = Me.cboClassificacao, .sbbButtonBar = Me.sbbButtonBar, .mskdtReferencia = Me.mskdtReferencia, .chkImpTtFaixa = Me.chkImpTtFaixa, .chkImpTtCargo = Me.chkImpTtCargo, .optIncluirEmpregados0 = Me.optIncluirEmpregados0, .optIncluirEmpregados1 = Me.optIncluirEmpregados1, .optIncluirEmpregados2 = Me.optIncluirEmpregados2}
    End Function

#Region "Trata Formulário"
    Private Sub cboClassificacao_Leave() Handles cboClassificacao.Leave
        Controlador.cboClassificacao_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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
    ''' <summary>
    ''' Cancel is passed ByRef, so any value the controller sets reaches this method's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

End Class
