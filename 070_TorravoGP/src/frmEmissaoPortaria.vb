' Connects frmEmissaoPortaria to its clrEmissaoPortaria controller, which holds the screen's
' behaviour. The Controlador property creates the controller on first use and stores it in
' glfControlador, so every later access returns the same instance and its state. At creation the
' controller receives the form itself plus references to its masked text box, option controls,
' button bar, matrícula grid and document-type label. Each method in the Métodos region does no
' work of its own and only forwards the call, with any row index, to the controller method of the
' same name.
Partial Public Class frmEmissaoPortaria
    Implements SULibrary.ISUFormControlado(Of clrEmissaoPortaria)


    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrEmissaoPortaria

#Region " ISUFormControlado "

    Public ReadOnly Property Controlador() As clrEmissaoPortaria Implements SULibrary.ISUFormControlado(Of clrEmissaoPortaria).Controlador
        Get
            ' The first read builds the controller. Later reads return the cached one, so the
            ' control references handed over here stay fixed for the form's life.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrEmissaoPortaria Implements SULibrary.ISUFormControlado(Of clrEmissaoPortaria).CriaAssociaControlador
        ' The With block assigns these members after the constructor returns. The
        ' clrEmissaoPortaria constructor therefore has only the form reference, not these
        ' controls.
        Return New clrEmissaoPortaria(Me) With {
        .mskCdTexto = mskCdTexto,
        .lblTexto = lblTexto,
        .optAnoNum = optAnoNum,
        .optdtAtual = optdtAtual,
        .optdtEmissao = optdtEmissao,
        .optLicenca = optLicenca,
        .optNumAno = optNumAno,
        .optProrrogacao = optProrrogacao,
        .sbbButtonBar = sbbButtonBar,
        .trgmatricula = trgmatricula,
        .lbldsTipoDoctoPortaria = lbldsTipoDoctoPortaria
        }
    End Function

#End Region

#Region "Métodos"

    Private Sub mskCdTexto_ButtonClick() Handles mskCdTexto.ButtonClick
        Controlador.mskCdTexto_ButtonClick()
    End Sub

    Private Sub optAnoNum_Leave() Handles optAnoNum.Leave
        Controlador.optAnoNum_Leave()
    End Sub

    Private Sub optdtAtual_Leave() Handles optdtAtual.Leave
        Controlador.optdtAtual_Leave()
    End Sub

    Private Sub optdtEmissao_Leave() Handles optdtEmissao.Leave
        Controlador.optdtEmissao_Leave()
    End Sub

    Private Sub optLicenca_Leave() Handles optLicenca.Leave
        Controlador.optLicenca_Leave()
    End Sub

    Private Sub optNumAno_Click() Handles optNumAno.Click
        Controlador.optNumAno_Click()
    End Sub

    Private Sub optProrrogacao_Leave() Handles optProrrogacao.Leave
        Controlador.optProrrogacao_Leave()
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

    Private Sub mskcdTexto_Leave() Handles mskCdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub trgMatricula_CellChange() Handles trgmatricula.CellChange
        Controlador.trgMatricula_CellChange()
    End Sub

    Private Sub trgmatricula_Click() Handles trgmatricula.Click
        Controlador.trgmatricula_Click()
    End Sub

    Private Sub trgMatricula_ButtonClick() Handles trgmatricula.ButtonClick
        Controlador.trgMatricula_ButtonClick()
    End Sub

    Private Sub TrgMatricula_ColumnChange() Handles trgmatricula.ColumnChange
        Controlador.TrgMatricula_ColumnChange()
    End Sub

    Private Sub trgMatricula_Enter() Handles trgmatricula.Enter
        Controlador.trgMatricula_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed on unchanged, and the controller decides how to use it.
    ''' RowDelete below does the same.
    ''' </summary>
    Private Sub trgMatricula_RowInsert(Row As Integer) Handles trgmatricula.RowInsert
        Controlador.trgMatricula_RowInsert(Row)
    End Sub

    Private Sub trgMatricula_RowDelete(Row As Integer) Handles trgmatricula.RowDelete
        Controlador.trgMatricula_RowDelete(Row)
    End Sub

#End Region

End Class
