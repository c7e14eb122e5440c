' Runs a modal dialog that lets the user reorder the columns of a search grid, hide them and mark
' them for printing, then writes those choices back to the view configuration of the search. Show
' stores the search and links the dialog form to this object. It builds the editing grid through
' Prepare and CarregaColunasDoGridPesquisa, then waits for the form to close. Result starts as
' irCancel, and only if it is set to irOk while the form is open does subAplicar copy the rows
' into ViewConfig.Fields. RestaurarConfiguracaoOriginal refills the same rows from OriginalFields,
' so a restore only takes effect if the dialog then closes with irOk.
Option Explicit On
Option Infer Off

''' <summary>
''' Each instance creates its dialog form in the constructor and releases it at the end of Show, so
''' one instance serves a single Show call.
''' </summary>
Friend Class clsPesquisaConfiguraColunas
#Region " Variáveis Internas "

    Private glfFrmConfiguraColunas As frmPesquisaConfiguraColunas
    Private glfResult As enumModalResult
    ''' <summary>
    ''' Editing rows, one for each configurable column, holding the stored order, the earlier grid
    ''' position, the field name, the title and the two flags.
    ''' </summary>
    Private glfColunas As clsGridData
    Private glfPesquisa As clsPesquisa

#End Region

#Region " Inicialização "

    Public Sub New()
        MyBase.New()

        Me.glfFrmConfiguraColunas = New frmPesquisaConfiguraColunas
        Me.glfColunas = New clsGridData

    End Sub

#End Region

#Region " Propriedades "

    Public ReadOnly Property Colunas() As clsGridData
        Get
            Colunas = Me.glfColunas
        End Get
    End Property

    Public Property Result() As enumModalResult
        Get
            Result = Me.glfResult
        End Get
        Set(ByVal Value As enumModalResult)
            Me.glfResult = Value
        End Set
    End Property

#End Region

#Region " Métodos "

    Public Sub Show(ByVal parPesquisa As clsPesquisa)
        ' Defaults to cancel, so closing the form without an explicit irOk applies nothing.
        Me.glfResult = enumModalResult.irCancel
        Me.glfPesquisa = parPesquisa

        Me.glfFrmConfiguraColunas.ConfiguraColunas = Me

        Me.Prepare()
        Me.glfFrmConfiguraColunas.Show(enumShowConst.vbModal)

        If Me.glfResult = enumModalResult.irOk Then
            Call Me.subAplicar()
        End If

        Me.glfFrmConfiguraColunas = Nothing
    End Sub

    Private Sub Prepare()

        With Me.glfFrmConfiguraColunas.trgConfiguracoes
            .Clear()

            ' The grid is bound first, so the columns added next and MontaGrid build onto the
            ' dialog's control.
            Me.glfColunas.Grid = Me.glfFrmConfiguraColunas.trgConfiguracoes

            Me.glfColunas.AdicionaColuna("idOrdem", enuGridColumnType.enuNumber, "Ordem")
            Me.glfColunas.AdicionaColuna("idOldOrdemGrid", enuGridColumnType.enuNumber, "Ordem Original do Grid")
            Me.glfColunas.AdicionaColuna("nmField", enuGridColumnType.enuString, "Field")
            Me.glfColunas.AdicionaColuna("nmTitulo", enuGridColumnType.enuString, "Coluna")
            Me.glfColunas.AdicionaColuna("idVisible", enuGridColumnType.enuBoolean, "Visível")
            Me.glfColunas.AdicionaColuna("idPrintable", enuGridColumnType.enuBoolean, "Impressão")

            ' Order, earlier position and field name are kept as hidden data. The user sees the
            ' title, which is read-only, and can edit only the visible and printable flags.
            Me.glfColunas.ColunaPorNome("idOrdem").Visivel = False
            Me.glfColunas.ColunaPorNome("idOldOrdemGrid").Visivel = False
            Me.glfColunas.ColunaPorNome("nmField").Visivel = False

            Me.glfColunas.ColunaPorNome("nmTitulo").Tamanho = 33
            Me.glfColunas.ColunaPorNome("nmTitulo").Editavel = False

            Me.glfColunas.ColunaPorNome("idVisible").Tamanho = 10
            Me.glfColunas.ColunaPorNome("idVisible").AlinhamentoConteudo = SUControls.SUGridAlignment.DataAlignmentHCenter
            Me.glfColunas.ColunaPorNome("idVisible").Editavel = True

            Me.glfColunas.ColunaPorNome("idPrintable").Tamanho = 10
            Me.glfColunas.ColunaPorNome("idPrintable").AlinhamentoConteudo = SUControls.SUGridAlignment.DataAlignmentHCenter
            Me.glfColunas.ColunaPorNome("idPrintable").Editavel = True

            Me.glfColunas.MontaGrid()
            Me.CarregaColunasDoGridPesquisa()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from the live search grid by walking its columns from 1 to TotalColunas. A
    ''' column is kept only when its InView info is neither null nor False; idOrdem and idPrintable
    ''' come from the view config, and idVisible comes from the grid column itself.
    ''' </summary>
    Public Sub CarregaColunasDoGridPesquisa()
        Dim i As Short
        Dim vLinhas As Integer : vLinhas = 1
        Dim vColuna As clsGridColumn

        Me.glfColunas.Dados.DeleteAll()

        For i = 1 To Me.glfPesquisa.GridData.TotalColunas
            vColuna = Me.glfPesquisa.GridData.Coluna(i)

            If Not IsNull(Me.glfPesquisa.Config.ViewConfig.FieldInfo(vColuna.Nome,
                                                                     "InView")) Then
                If Me.glfPesquisa.Config.ViewConfig.FieldInfo(vColuna.Nome,
                                                             "InView") Then
                    Me.glfColunas.Dados.Insert()

                    Me.glfColunas.Dados.Fields("idOrdem").AsInteger = Me.glfPesquisa.Config.ViewConfig.FieldInfo(vColuna.Nome,
                                                                                                                "Ordem")
                    ' Counts only inserted rows. With grid columns A (in view), B (not in view)
                    ' and C (in view), the rows get 1 and 2, which records the grid position
                    ' before the sort by idOrdem below.
                    Me.glfColunas.Dados.Fields("idOldOrdemGrid").AsInteger = vLinhas
                    Me.glfColunas.Dados.Fields("nmField").AsString = vColuna.Nome
                    Me.glfColunas.Dados.Fields("nmTitulo").AsString = vColuna.Titulo
                    Me.glfColunas.Dados.Fields("idVisible").Value = vColuna.Visivel
                    Me.glfColunas.Dados.Fields("idPrintable").Value = Me.glfPesquisa.Config.ViewConfig.FieldInfo(vColuna.Nome,
                                                                                                                "Imprimivel")
                    vLinhas = vLinhas + 1
                End If
            End If
        Next i

        ' With 20 or more rows, the nmField column is given size 34.
        If Me.glfColunas.Dados.Count > 19 Then
            Me.glfColunas.ColunaPorNome("nmField").Tamanho = 34
        End If

        ' Sorting by the stored order lets the user edit the columns in their configured sequence;
        ' the cursor and the selected row then start at the first row.
        Me.glfColunas.Dados.OrderBy("idOrdem")
        Me.glfColunas.Dados.MoveFirst()
        Me.glfColunas.Atualiza()
        Me.glfFrmConfiguraColunas.trgConfiguracoes.RowIndex = 1
    End Sub

    ''' <summary>
    ''' Refills the rows from OriginalFields, keeping only records where both inView and VisivelGrid
    ''' are true. Every restored row therefore starts visible, and idOldOrdemGrid equals the
    ''' original Ordem rather than a running count. Because subAplicar only touches the rows listed
    ''' here, fields left out keep their current settings in ViewConfig.Fields.
    ''' </summary>
    Public Sub RestaurarConfiguracaoOriginal()
        With Me.glfPesquisa.Config.ViewConfig.OriginalFields
            Dim vClone As clsContainer

            ' The sort is applied to OriginalFields itself before cloning, so that container stays
            ' ordered by Ordem afterwards.
            .OrderBy("Ordem")
            vClone = .Clone

            Me.Colunas.Dados.DeleteAll()

            vClone.MoveFirst()

            While Not vClone.EOF
                If vClone.Fields("inView").Value And vClone.Fields("VisivelGrid").Value Then
                    Me.Colunas.Dados.Insert()

                    Me.Colunas.Dados.Fields("idOrdem").AsInteger = vClone.Fields("Ordem").AsInteger
                    Me.Colunas.Dados.Fields("idOldOrdemGrid").AsInteger = vClone.Fields("Ordem").AsInteger
                    Me.Colunas.Dados.Fields("nmField").AsString = vClone.Fields("Nome").AsString
                    Me.Colunas.Dados.Fields("nmTitulo").AsString = vClone.Fields("Titulo").AsString
                    Me.Colunas.Dados.Fields("idVisible").Value = vClone.Fields("VisivelGrid").Value
                    Me.Colunas.Dados.Fields("idPrintable").Value = vClone.Fields("Imprimivel").Value
                End If

                vClone.MoveNext()
            End While

            Me.Colunas.Atualiza()
        End With
    End Sub

    ''' <summary>
    ''' Writes the printable flag, visibility and order of each row into the ViewConfig.Fields
    ''' record whose Nome matches. Rows with no matching record are skipped, and records with no row
    ''' keep their values.
    ''' </summary>
    Private Sub subAplicar()
        Dim vContainer As clsContainer

        With Me.glfPesquisa.Config.ViewConfig
            vContainer = .Fields

            Me.glfColunas.Dados.MoveFirst()

            While Not Me.glfColunas.Dados.EOF
                ' Locate moves the cursor of vContainer to the match, and the three writes below
                ' rely on that position.
                If vContainer.Locate("Nome",
                                     Me.glfColunas.Dados.Fields("nmField").AsString) Then
                    vContainer.Fields("Imprimivel").Value = Me.glfColunas.Dados.Fields("idPrintable").Value
                    vContainer.Fields("VisivelGrid").Value = Me.glfColunas.Dados.Fields("idVisible").Value
                    vContainer.Fields("Ordem").AsInteger = Me.glfColunas.Dados.Fields("idOrdem").AsInteger
                End If

                Me.glfColunas.Dados.MoveNext()
            End While
        End With
    End Sub

#End Region

End Class
