' Provides a user control for entering process lookup filters: process year, process number,
' managing unit code, modality and process type. Each field leave or button click hands off to a
' controller that was given this control, and the controller validates or loads the data. When a
' field's check fails, that field is cleared and the error is shown. On load, outside the
' designer, the controller initializes the fields before they are cleared.
Imports [AS].Comum
Imports SUControls
Imports SULibrary
Public Class ucConsultaProcesso

    ''' <summary>
    ''' Built with Me at construction, so it can read and write this control's fields before Load
    ''' runs.
    ''' </summary>
    Private _controller As New clsConsultaProcessoController(Me)
    Public ReadOnly Property Controller As clsConsultaProcessoController
        Get
            Return _controller
        End Get
    End Property

    ''' <summary>
    ''' Empty text gives Nothing; otherwise the text is converted implicitly, so "12" yields 12.
    ''' </summary>
    Public ReadOnly Property UnidadeGestora As System.Nullable(Of Short)
        Get
            If mskcdUG.Text.Equals(String.Empty) Then
                Return Nothing
            End If
            Return mskcdUG.Text
        End Get
    End Property

    ''' <summary>
    ''' Leaves modality disabled and sets the type combo to the index the service gives for its all
    ''' option.
    ''' </summary>
    Sub LimpaCampos()
        mskDtAnoProcesso.Clear()
        msknrProcesso.Clear()
        mskcdUG.Clear()
        mskModalidade.Clear()
        mskModalidade.Enabled = False
        cboTipoProcesso.ListIndex = clsTipoProcessoService.SelecionaOpcaoTodos
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Try
            _controller.ConsultaF2UnidadeGestora()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskDtAnoProcesso_Leave(sender As Object, e As EventArgs) Handles mskDtAnoProcesso.Leave
        ' The controller check runs only when supValidaCampo accepts the field; a rejected year is
        ' then wiped.
        If supValidaCampo(mskDtAnoProcesso) Then
            Try
                _controller.ValidaAnoProcesso()
            Catch ex As Exception
                mskDtAnoProcesso.Clear()
                ExibeException(Nothing)
            End Try
        End If
    End Sub

    Private Sub mskcdUG_Leave(sender As Object, e As EventArgs) Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) Then
            Try
                _controller.CarregaUnidadeGestora()
            Catch ex As Exception
                mskcdUG.Clear()
                ExibeException(Nothing)
            End Try
        End If
    End Sub

    Private Sub msknrProcesso_ButtonClick() Handles msknrProcesso.ButtonClick
        Try

            _controller.ConsultaF2Processo()

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskModalidade_ButtonClick() Handles mskModalidade.ButtonClick
        Try
            _controller.ConsultaF2Modalidade()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub msknrProcesso_Leave(sender As Object, e As EventArgs) Handles msknrProcesso.Leave
        ' An empty process number also clears modality and resets the type, before the usual
        ' validation.
        If String.IsNullOrEmpty(msknrProcesso.Text) Then
            mskModalidade.Clear()
            cboTipoProcesso.ListIndex = clsTipoProcessoService.SelecionaOpcaoTodos
        End If
        If supValidaCampo(msknrProcesso) Then
            Try
                _controller.CarregaProcesso()
            Catch ex As Exception
                msknrProcesso.Clear()
                ExibeException(Nothing)
            End Try
        End If
    End Sub

    Private Sub ucConsultaProcesso_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Skipping this in the designer keeps controller calls out of design time.
            If Not DesignMode Then
                _controller.InicializaCampos()
                ' Runs after initialization so every session starts with empty fields and modality
                ' disabled.
                LimpaCampos()
            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub cboTipoProcesso_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboTipoProcesso.SelectedValueChanged
        Try
            ' Also fires when LimpaCampos or msknrProcesso_Leave resets the combo index.
            _controller.ValidaTipoProcesso()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskModalidade_Leave(sender As Object, e As EventArgs) Handles mskModalidade.Leave
        If supValidaCampo(mskModalidade) Then
            Try
                _controller.CarregaModalidade()
            Catch ex As Exception
                mskModalidade.Clear()
                ExibeException(Nothing)
            End Try
        End If
    End Sub

   
End Class
