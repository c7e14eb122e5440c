' Turns a list of CriticaBase occurrences into grid rows and shows them in a modal window.
' InicializarFormulario copies each occurrence into a CriticaGeracao list, maps each one to an
' EsfingeCriticaViewModel in _listaCriticas, and binds that list to the grid. Only then does it
' show the form, so the print button set on load reflects the loaded rows.
Imports JALTENOR.CP.Aplicacao
Imports JALTENOR.CP.Dominio

Public Class ESfingeCriticasController
    Inherits [AS].Comum.clsControllerBase(Of frmESfingeCriticas)

    Private Const CNT_IMPRIMIR As String = "Imprime"

    ''' <summary>
    ''' Rows are only ever added, never cleared, so a second call to InicializarFormulario adds to
    ''' the existing rows.
    ''' </summary>
    Friend Property _listaCriticas As New List(Of EsfingeCriticaViewModel)



    Public Sub New(form As frmESfingeCriticas)
        MyBase.New(form)
    End Sub

    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()

        ExibirBotaoImprimir()

    End Sub


    Friend Sub InicializarFormulario(listaOcorrencia As List(Of CriticaBase))
        CarregarListaCriticas(listaOcorrencia)
        InicializaGrid()

        Me.Form.ShowDialog()

    End Sub

    Private Sub ExibirBotaoImprimir()
        ' Printing is enabled only when at least one row was loaded, so an empty list leaves it
        ' disabled.
        Me.Form.sbbButtonBar.ButtonEnabled(CNT_IMPRIMIR) = (_listaCriticas.Count > 0)
    End Sub

    Private Sub InicializaGrid()
        Me.Form.trgCriticas.InicializaGrid(_listaCriticas, "MsgCritica", "Críticas")
    End Sub

    Private Sub CarregarListaCriticas(listaCriticas As List(Of CriticaBase))
        Dim listaCriticasFENRETEC = New List(Of CriticaGeracao)
        ConverterListaCriticaBaseEmListaCriticaFENRETEC(listaCriticasFENRETEC, listaCriticas)
        CarregarCriticas(listaCriticasFENRETEC)
    End Sub

    Private Sub CarregarCriticas(listaCriticasFENRETEC As List(Of CriticaGeracao))
        For Each c As CriticaGeracao In listaCriticasFENRETEC
            _listaCriticas.Add(New EsfingeCriticaViewModel(c.DescricaoEvento, c.DescriçãoTipo, c.Ug, c.Sequencia, c.Empenho, c.Descricao))
        Next
    End Sub

    Private Sub ConverterListaCriticaBaseEmListaCriticaFENRETEC(ByVal listaCriticasFENRETEC As List(Of CriticaGeracao),
                                                             ByVal listaOcorrencia As List(Of CriticaBase))

        For Each o As CriticaBase In listaOcorrencia
            ' Adding a CriticaBase to a List(Of CriticaGeracao) converts it at run time, so every
            ' occurrence must really be a CriticaGeracao or this throws InvalidCastException.
            listaCriticasFENRETEC.Add(o)
        Next

    End Sub

    Friend Sub PreencherCampoCritica(criticaSelecionada As EsfingeCriticaViewModel)
        Me.Form.mskCritica.Text = criticaSelecionada.MsgCritica
    End Sub

    Friend Sub Imprimir()
    End Sub
End Class
