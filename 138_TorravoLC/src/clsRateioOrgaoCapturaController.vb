' Controller for frmRateioOrgaoCaptura, which edits the list of source-to-target pairings.
' FormLoad must run first: it sets the date field to January 1 of glbExercicio and loads the list
' that the grid binds to and later calls edit. ConsultaF2Codigo and CellValidate act on one row
' through clsRateioOrgaoCapturaService. Grava saves the list with the form date, then updates the
' item container handed in earlier through CarregarContainerItens.
Imports [AS].Comum

Public Class clsRateioOrgaoCapturaController
    Inherits clsControllerBase(Of frmRateioOrgaoCaptura)

    Private _ListaRateioOrgaoCaptura As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)

    Public ReadOnly Property ListaRateioOrgaoCaptura As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)
        Get
            Return _ListaRateioOrgaoCaptura
        End Get
    End Property

    ''' <summary>
    ''' Not set within this class; its current value is passed to AtualizaContainerRateioItem on
    ''' each Grava.
    ''' </summary>
    Private _TeveAlteracao As Boolean = False
    Public Property TeveAlteracao As Boolean
        Get
            Return _TeveAlteracao
        End Get
        Set(value As Boolean)
            _TeveAlteracao = value
        End Set
    End Property

    Private _ContainerListaItem As SULibrary.clsContainer

    Public Property ContainerListaItem As SULibrary.clsContainer
        Get
            Return _ContainerListaItem
        End Get
        Set(value As SULibrary.clsContainer)
            _ContainerListaItem = value
        End Set
    End Property

    Public Sub New(form As frmRateioOrgaoCaptura)
        MyBase.New(form, True)
    End Sub

    Public Sub FormLoad()
        ' "01/01/" plus the year reads the same whether the culture puts day or month first, so
        ' CDate gives January 1 of glbExercicio either way.
        Form.mskDtRateio.Text = clsString.FmtData(CDate("01/01/" & glbExercicio))

        _ListaRateioOrgaoCaptura = clsRateioOrgaoCapturaService.RetornaListaDePara()
        Form.asGridRateioOrgaoDePara.InicializaGrid(_ListaRateioOrgaoCaptura)
    End Sub

    Public Sub ConsultaF2Codigo(ByRef objSelecionado As clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)
        ' The row's cdOrgaoParaReduzido is passed in, and AtualizaOrgaoPara runs only when the
        ' search returns True.
        If clsRateioOrgaoCapturaService.ConsultaF2Codigo(objSelecionado.cdOrgaoParaReduzido) Then
            objSelecionado.AtualizaOrgaoPara()
        End If

    End Sub

    Public Sub CellValidate(ByRef objSelecionado As clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura, Value As String)
        clsRateioOrgaoCapturaService.CellValidate(objSelecionado, Value)

    End Sub

    Public Sub Grava()
        ' The save runs before the container update, and both parse the masked date text again, so
        ' an invalid date makes CDate throw before anything is saved.
        clsRateioOrgaoCapturaService.Grava(CDate(Form.mskDtRateio.Text), _ListaRateioOrgaoCaptura)

        clsRateioOrgaoCapturaService.AtualizaContainerRateioItem(ContainerListaItem, _ListaRateioOrgaoCaptura, TeveAlteracao, CDate(Form.mskDtRateio.Text))
    End Sub

    ''' <summary>
    ''' Only stores the reference; Grava hands ContainerListaItem on as is, so this must be called
    ''' before saving.
    ''' </summary>
    Public Sub CarregarContainerItens(ByRef clsContainerItens As SULibrary.clsContainer)
        ContainerListaItem = clsContainerItens
    End Sub
End Class
