' Lets the user pick one legal basis per licitation commission in a grid and then save the
' choices. glfLista is loaded from clsFundamentoComissaoRepository on load and on Limpa, and the
' grid reads it cell by cell through Fetch. A click on the selection column toggles an item after
' clsFundamentoComissaoService.ValidaSelecao accepts it. Grava validates the whole list before
' writing it and unloading the form.
Imports [AS].Comum

Public Class frmAjusteFundamentoComissao


#Region "Constantes"

    ''' <summary>
    ''' Grid column numbers start at 1 and match the Col values received by Fetch and ClickOnPoint.
    ''' </summary>
    Private Enum enuCol
        Selecionado = 1
        NumeroPortaria = 2
        TipoComissao = 3
        AnoFundamento = 4
        NumeroFundamento = 5
        TipoFundamento = 6
    End Enum

#End Region

#Region "Props"

    Private glfLista As List(Of clsAjusteFundamentoComissaoObject)

#End Region

#Region "Métodos Privados"

    Private Sub frmAjusteFundamentoComissao_Load() Handles MyBase.Load
        Try

            Call subInicializaForm(Me)

            sbbButtonBar_Limpa()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from the repository, so any unsaved toggles are discarded. Setting Rows tells the
    ''' grid how many rows Fetch must serve.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            glfLista = clsFundamentoComissaoRepository.MontaListaRegistros()

            trgComissoes.Rows = glfLista.Count()

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub trgComissoes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgComissoes.Fetch
        Try
            Dim objeto As clsAjusteFundamentoComissaoObject

            ' Grid rows start at 1 and list indexes at 0.
            objeto = glfLista(Row - 1)

            Select Case Col
                ' CShort turns True into -1 and False into 0, and that text is what the checkbox
                ' column receives.
                Case enuCol.Selecionado : Value = CShort(objeto.Selecionado).ToString
                Case enuCol.NumeroPortaria : Value = objeto.NumeroPortariaComissao
                Case enuCol.TipoComissao : Value = objeto.TipoComissao
                Case enuCol.AnoFundamento : Value = objeto.AnoFundamento.ToString
                Case enuCol.NumeroFundamento : Value = objeto.NumeroFundamento
                Case enuCol.TipoFundamento : Value = objeto.DescricaoFundamento

            End Select

            objeto = Nothing

        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub trgComissoes_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles trgComissoes.ClickOnPoint
        Try
            ' Rows below 1 have no list item behind them, so the click is ignored.
            If Row < 1 Then Exit Sub

            If Col = enuCol.Selecionado Then


                ' The value passed is the one the row would take after the toggle.
                If clsFundamentoComissaoService.ValidaSelecao(Row - 1, Not glfLista(Row - 1).Selecionado, glfLista) Then
                    glfLista(Row - 1).Selecionado = Not glfLista(Row - 1).Selecionado
                    ' Only the changed row is redrawn, so Fetch supplies its new checkbox value.
                    trgComissoes.RefreshRow = Row
                End If
            End If
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            ' Validation runs first, so the repository writes only after it returns.
            clsFundamentoComissaoService.ValidaDadosGravacao(glfLista)
            clsFundamentoComissaoRepository.Grava(glfLista)

            ' ClosingMessage is turned off before Unload6 closes the form after a successful save.
            sbbButtonBar.ClosingMessage = False

            VBLibrary.VB6Methods.Unload6(Me)
        Catch ex As Exception
            ExibeException()
        End Try
    End Sub

#End Region

End Class
