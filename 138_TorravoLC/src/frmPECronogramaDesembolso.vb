' Shows a disbursement schedule grid and acts as the subject in an observer arrangement. Every
' calculation, grid value, validation, save and cancel is handed to observadores.Item(0), the
' first registered observer. An observer must therefore be registered before the form raises any
' grid or button event. After the months field or a cell changes, the grid is refreshed and the
' total is recomputed.
Imports [AS].Comum
Imports SULibrary

Public Class frmPECronogramaDesembolso
    Implements SujeitoCronograma

#Region "Atributos"
    Private observadores As List(Of ObservadorCronograma)
    ''' <summary>
    ''' When true, the first Paint runs the Limpa reset and then clears the flag, so the reset
    ''' happens only once.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Set only after a successful save, so that unloading does not ask the observer to cancel.
    ''' </summary>
    Private glfGravaOK As Boolean
#End Region

#Region "Sobrescritas do Formulário"
    Public WriteOnly Property ValorDespesa As Double
        Set(ByVal value As Double)
            ' Shows two decimals. For example, 1234.5 is displayed as "1234.50", with the
            ' separator set by the current culture.
            mskVlDespesa.Text = value.ToString("F2")
        End Set
    End Property
#End Region
    Public Sub RegistrarObservador(ByVal o As ObservadorCronograma) Implements SujeitoCronograma.RegistrarObservador

        observadores.Add(o)

    End Sub

    Friend Sub ChamaForm(ByVal pFormPai As SUControls.SUForm)

        MDIChild = True
        Call (New clsFormModalMdi).ExibeFormulario(pFormPai, Me, Nothing, Nothing, Nothing)

    End Sub

    Private Sub frmPECronogramaDesembolso_Load()

        Call subInicializaForm(Me)

    End Sub

    Private Sub frmPECronogramaDesembolso_Paint()
        If glfPrimeiraVez Then

            'Cria Resultado vazio
            Call sbbButtonBar_Limpa()
            glfPrimeiraVez = False
        End If
    End Sub

    ''' <summary>
    ''' Spreads the expense across the months entered, but only when the observer accepts that
    ''' count. Otherwise the observer's message is shown and focus goes back to the field. A value
    ''' outside the Short range makes CShort throw, and the Catch handles it.
    ''' </summary>
    Private Sub mskNumMesesRateio_Leave(sender As Object, e As EventArgs) Handles mskNumMesesRateio.Leave

        Try
            Dim lstrErro As String = String.Empty

            If Not supValidaCampo(mskNumMesesRateio) Then Exit Sub


            If Not (mskNumMesesRateio.Text = "") Then

                If observadores.Item(0).ValidaMesesRateio(Me, CShort(mskNumMesesRateio.Text), lstrErro) Then
                    observadores.Item(0).FazRateio(Me, CShort(mskNumMesesRateio.Text))

                    ' Refreshing makes the grid fetch its cells again through trgCronograma_Fetch,
                    ' so the new distribution is displayed.
                    trgCronograma.Refresh(0)
                    mskVlTotal.Text = observadores(0).CalculaTotal(Me).ToString()
                Else
                    Call supSMsgBox(lstrErro, vbExclamation)
                    Call supVoltaCampo(mskNumMesesRateio)
                End If
            End If

        Catch ex As Exception
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The grid holds no data of its own. Each cell's text is supplied by the observer through the
    ''' ByRef Value.
    ''' </summary>
    Private Sub trgCronograma_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCronograma.Fetch

        Try
            observadores.Item(0).Fetch(Me, Row, Col, Value)
        Catch ex As Exception
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskNumMesesRateio.Clear()
        mskVlTotal.Text = "0"
        ' The rateio is restored before the row count is read, so the grid size matches the
        ' observer's restored months.
        observadores.Item(0).RestauraRateio(Me)
        trgCronograma.Rows = observadores.Item(0).QuantidadeMeses(Me)
        trgCronograma.Refresh(0)
        trgCronograma.RowIndex = 1
        supVoltaCampo(mskNumMesesRateio)
    End Sub

    Private Sub trgCronograma_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCronograma.CellValidate

        Dim lstrErro As String = String.Empty

        Try
            ' The observer sets Cancel and the error text. The grid is refreshed in both cases,
            ' and the total is recomputed only when the cell is accepted.
            observadores.Item(0).CellValidate(Me, Row, Col, Value, Cancel, lstrErro)
            trgCronograma.Refresh(0)

            If Cancel Then
                supSMsgBox(lstrErro, vbExclamation)
            Else
                mskVlTotal.Text = observadores(0).CalculaTotal(Me).ToString()
            End If

        Catch ex As Exception
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try

            Dim lstrErro As String = String.Empty

            ' A successful save closes the form with glfGravaOK set. A failed save keeps the form
            ' open and moves focus to the grid.
            If observadores.Item(0).Grava(Me, lstrErro) Then
                glfGravaOK = True
                Me.Close()
            Else
                supSMsgBox(lstrErro, vbExclamation)
                supVoltaCampo(trgCronograma)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmPECronogramaDesembolso_QueryUnload(ByRef cancel As Short, ByRef unloadMode As Short)

        ' Closing without a successful save lets the observer discard the changes made in this
        ' form.
        If Not glfGravaOK Then
            observadores.Item(0).Cancela(Me)
        End If

    End Sub
End Class
