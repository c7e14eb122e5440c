''' <summary>
''' Shows return messages in a grid. On load the form centers, builds two read-only text columns and
''' a button column, and fills rows from DataSource while skipping messages that contain "0OK". It
''' then sorts by the ID column and shows the shared EnderecoFisico path. Clicking a row's button
''' passes its ID to OpenXML and opens that form modally, and Escape closes this form.
''' </summary>
Public Class frmVisualizarRetorno

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property ListIndex As Integer
        Get
            Return _listIndex
        End Get
        Set(value As Integer)
            _listIndex = value
        End Set
    End Property
    Private _listIndex As Integer

    Public Property DataSource As List(Of MensagemRetorno)
        Get
            Return _dataSource
        End Get
        Set(value As List(Of MensagemRetorno))
            _dataSource = value
        End Set
    End Property
    Private _dataSource As List(Of MensagemRetorno)

    Private Sub frmVisualizarRetorno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        CreateCollumns()
        ' DataSource must be assigned before the form loads, since CarregaDadosGrid filters it
        ' directly.
        CarregaDadosGrid(DataSource)
        TextBoxEndereco.Text = EnderecoFisico

    End Sub

    Private Sub frmVisualizarRetorno_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Public Sub CreateCollumns()

        ' Setting ColumnCount creates the two text columns at indexes 0 and 1, so the button
        ' column added later lands at index 2, which the click handler tests.
        dgvRetorno.ColumnCount = 2

        dgvRetorno.Columns(0).Name = "Codigo"
        dgvRetorno.Columns(0).HeaderText = "ID Retorno"
        dgvRetorno.Columns(0).Width = 100
        dgvRetorno.Columns(0).Resizable = DataGridViewTriState.NotSet
        dgvRetorno.Columns(0).ReadOnly = True

        dgvRetorno.Columns(1).Name = "( Código ) Mensagem"
        dgvRetorno.Columns(1).Width = 740
        dgvRetorno.Columns(1).Resizable = DataGridViewTriState.NotSet
        dgvRetorno.Columns(1).ReadOnly = True

        Dim btnVisualizarXML As New DataGridViewButtonColumn With {
             .Name = "VisualizarXML",
             .HeaderText = "",
             .Text = "Visualizar XML",
             .Width = 99,
             .UseColumnTextForButtonValue = True}

        dgvRetorno.Columns.Add(btnVisualizarXML)
        Me.Controls.Add(dgvRetorno)
    End Sub

    Public Sub CarregaDadosGrid(lista As List(Of MensagemRetorno))
        ' Clearing first lets the method be called again without duplicating rows.
        dgvRetorno.Rows.Clear()

        For Each item As MensagemRetorno In lista.Where(Function(x) Not x.Mensagem.Contains("0OK"))
            dgvRetorno.Rows.Add(item.Codigo, item.Mensagem)
        Next

        ' Rows are ordered by the ID Retorno column, whatever order the list had.
        dgvRetorno.Sort(dgvRetorno.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

    End Sub

    ''' <summary>
    ''' Shared, so one value serves every instance and must be set before Load copies it into the
    ''' text box.
    ''' </summary>
    Public Shared Property EnderecoFisico As String
        Get
            Return _enderecoFisico
        End Get
        Set(value As String)
            _enderecoFisico = value
        End Set
    End Property
    Private Shared _enderecoFisico As String

    Private Sub dgvRetorno_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRetorno.CellContentClick

        ' Only clicks in the button column, index 2, open the XML view.
        If e.ColumnIndex = 2 Then

            ' idRetorno is set before ShowDialog, so OpenXML already has the row's ID when it
            ' opens.
            OpenXML.idRetorno = dgvRetorno.CurrentRow.Cells(0).Value.ToString

            OpenXML.ShowDialog()

        End If

    End Sub

End Class
