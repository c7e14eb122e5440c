' Drives frmHistoricoIntegracao from the form's TipoIntegracao. It sets the caption, loads the
' integration history of either a contract or an amendment through clsHistoricoIntegracaoService,
' and binds that list to the form's AsHistorico grid. Only the list matching the type is reloaded;
' the other keeps whatever it last held, which is empty at first. InicializaGrid is the entry
' point and runs caption, load and bind in that order, so the grid receives the list just loaded.
Imports [AS].Comum

Public Class clsHistoricoIntegracaoController
    Inherits clsControllerBase(Of frmHistoricoIntegracao)

    ''' <summary>
    ''' One list per history type, created empty, so binding before any load shows no rows.
    ''' </summary>
    Private ListaHistoricoIntegracaoContrato As New List(Of clsHistoricoIntegracaoViewModel.clsHistoricoIntegracaoContrato)
    Private ListaHistoricoIntegracaoTermoAditivo As New List(Of clsHistoricoIntegracaoViewModel.clsHistoricoIntegracaoTermoAditivo)

    Public Sub New(ByVal form As frmHistoricoIntegracao)
        MyBase.New(form, True)
    End Sub

    Public Sub CarregarLista()
        Select Case form.TipoIntegracao
            Case frmHistoricoIntegracao.enuTipoIntegracao.Contratos
                ' Contract history is filtered by contract year and number only.
                ListaHistoricoIntegracaoContrato = clsHistoricoIntegracaoService.CarregarHistoricoContratos(form.Contrato.ano, form.Contrato.Numero)
            Case frmHistoricoIntegracao.enuTipoIntegracao.TermoAditivo
                ' The amendment year is taken from its date, so a dtTermoAditivo in 2021 gives
                ' 2021. The contract year and number come from dtAnoInstrumentoContratual and
                ' nrInstrumentoContratual.
                ListaHistoricoIntegracaoTermoAditivo = clsHistoricoIntegracaoService.CarregarHistoricoTermoAditivo(Year(form.TermoAditivo.dtTermoAditivo), _
                                                                                                                   form.TermoAditivo.nrTermoAditivo, _
                                                                                                                   form.TermoAditivo.dtAnoInstrumentoContratual, _
                                                                                                                   form.TermoAditivo.nrInstrumentoContratual)
        End Select
    End Sub

    Public Sub InicializaGrid()

        AtualizaNomeForm()

        CarregarLista()

        ' A TipoIntegracao matching neither case skips both branches and leaves the grid unbound.
        Select Case form.TipoIntegracao
            Case frmHistoricoIntegracao.enuTipoIntegracao.Contratos
                form.AsHistorico.InicializaGrid(ListaHistoricoIntegracaoContrato, "", "", "", Nothing)
            Case frmHistoricoIntegracao.enuTipoIntegracao.TermoAditivo
                form.AsHistorico.InicializaGrid(ListaHistoricoIntegracaoTermoAditivo, "", "", "", Nothing)
        End Select

    End Sub

    Public Sub AtualizaNomeForm()
        Select Case form.TipoIntegracao
            Case frmHistoricoIntegracao.enuTipoIntegracao.Contratos
                form.Caption = "Histórico do Contrato"
            Case frmHistoricoIntegracao.enuTipoIntegracao.TermoAditivo
                form.Caption = "Histórico do Termo Aditivo"
        End Select
    End Sub

End Class
