' Shows a modal dialog listing criticisms and lets the user print them. InicializarFormulario
' drives the flow: it copies the incoming list into a FENRETEC list, turns each item into a
' view-model row in _listaCriticas, binds the grid to those rows, then opens the form with
' ShowDialog, which blocks until it closes. Form_Load enables printing only when rows exist.
' Selecting a row fills the mask field, and Imprimir sends all rows to the service.
Imports Torravo.AS
Imports VBLibrary
Imports VBLibrary.clsUtilitarios
Imports [AS].Comum
Imports Torravo.LC.clsFENRETEC_Critica
''' <summary>
''' Classe de controle de tela
''' </summary>
Public Class clsESfingeCriticasController
    Inherits clsControllerBase(Of frmESfingeCriticas)

    Private Const CNT_IMPRIMIR = "Imprime"

    ''' <summary>
    ''' Shared by the grid, the print button check and printing; rows are only appended, never
    ''' cleared.
    ''' </summary>
    Friend WithEvents _listaCriticas As New clsEsfingeCriticaViewModel.clsListaCritica


    Public Sub New(form As frmESfingeCriticas)
        MyBase.New(form, False)
    End Sub

    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()
        ExibirBotaoImprimir()
    End Sub

    Friend Sub InicializarFormulario(listaOcorrencia As clsPC_ListaCriticasBase)
        CarregarListaCriticas(listaOcorrencia)
        InicializaGrid()
        Me.Form.ShowDialog()
    End Sub

    Private Sub ExibirBotaoImprimir()
        ' With zero rows the Imprime button stays disabled.
        Me.Form.sbbButtonBar.ButtonEnabled(CNT_IMPRIMIR) = _listaCriticas.Count > 0
    End Sub

    Private Sub InicializaGrid()
        Me.Form.trgCriticas.InicializaGrid(_listaCriticas, "MsgCritica", "Críticas", "", Nothing)
    End Sub

    Private Sub CarregarListaCriticas(listaCriticas As clsPC_ListaCriticasBase)

        ' Items are added as clsPC_CriticaBase, but the loop in CarregarCriticas reads them as
        ' clsFENRETEC_Critica, so each item must actually be one or the loop fails with a cast
        ' error.
        Dim listaCriticasFENRETEC As New clsFENRETEC_Critica.clsFENRETEC_ListaCriticas()
        ConverterListaCriticaBaseEmListaCriticaFENRETEC(listaCriticasFENRETEC, listaCriticas)
        CarregarCriticas(listaCriticasFENRETEC)

    End Sub

    Private Sub CarregarCriticas(listaCriticasFENRETEC As clsFENRETEC_Critica.clsFENRETEC_ListaCriticas)
        For Each critica As clsFENRETEC_Critica In listaCriticasFENRETEC
            ' Process UG 12 becomes "0012", aditivo number 0 becomes an empty string while 3
            ' becomes "3", and a missing contract or contract UG becomes an empty string.
            _listaCriticas.Add(New clsEsfingeCriticaViewModel.clsCritica(critica.DescricaoEvento,
                                                                         critica.DescriçãoTipo,
                                                                         critica.Processo,
                                                                         critica.UgProcesso.ToString("D4"),
                                                                         RemoverValorNulo(critica.Contrato),
                                                                         TrataUG(critica.UgContrato),
                                                                         If(critica.NumeroAditivo = 0, String.Empty, critica.NumeroAditivo.ToString()),
                                                                         critica.Descricao))
        Next

    End Sub

    Private Function TrataUG(ug As Short?) As String
        ' A Nothing UG gives an empty string; otherwise it is padded to four digits, so 7 becomes
        ' "0007".
        If IsNothing(ug) Then
            Return String.Empty
        Else
            Return ug.Value.ToString("D4")
        End If
    End Function

    Private Function RemoverValorNulo(valor As String) As String
        ' Only Nothing is really changed here, since an empty string comes back unchanged anyway.
        If String.IsNullOrEmpty(valor) Then
            Return String.Empty
        Else
            Return valor
        End If
    End Function

    Private Sub ConverterListaCriticaBaseEmListaCriticaFENRETEC(listaCriticasFENRETEC As clsFENRETEC_Critica.clsFENRETEC_ListaCriticas, listaOcorrencia As clsPC_ListaCriticasBase)

        For Each critica As clsPC_CriticaBase In listaOcorrencia
            listaCriticasFENRETEC.Add(critica)
        Next

    End Sub

    ''' <summary>
    ''' Preeaencha campo mascara de critica
    ''' </summary>
    Friend Sub PreencherCampoCritica(criticaSelecionada As clsEsfingeCriticaViewModel.clsCritica)
        Me.Form.mskCritica.Text = criticaSelecionada.MsgCritica
    End Sub

    Friend Sub Imprimir()
        ' Prints every row, whichever one is selected.
        clsESfingeCriticasService.Imprimir(_listaCriticas)
    End Sub
End Class
