' Holds the controls of a form with two tabs, each with a grid and a filter frame, and handles two
' of its events. Changing the bimester combo clears the destination field, the record label and
' both grids. Leaving the application code field reloads services, requires a resource source to
' be filled first, left-pads the unmasked code with zeros to the mask's length, and looks it up in
' a shared dictionary of detail DTOs to fill the field's text and description. Grid clearing goes
' through grid-data objects that are checked for Nothing first.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.clsGridData
Imports SULibrary.Support
Imports VBLibrary

Partial Public Class frmRelacionaFonteDestinacaoSICONFI
    Inherits SUControls.SUForm

    Public WithEvents TabPrincipal As SUControls.SUSSTab
    Public WithEvents TabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgRelacionamentoEntidade As SUControls.SUGrid
    Public WithEvents fraFiltroNaturezas As SUControls.SUFrame
    Public WithEvents cmdBusca As SUControls.SUCommandButton
    Public WithEvents mskCdFonteRecursoSistema As SUControls.SUMask
    Public WithEvents mskcdCodigoAplicacao As SUControls.SUMask
    Public WithEvents TabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgRelecionamentosEfetuados As SUControls.SUGrid
    Public WithEvents fraFiltroNaturezaNegocio As SUControls.SUFrame
    Public WithEvents cmdConsultaVinculadasNegocio As SUControls.SUCommandButton
    Public WithEvents mskcdFonteDestinacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents chkFrcMovimento As SUControls.SUCheckBox
    Public WithEvents cboDtBimestreReferencia As SUControls.SUComboBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents ProgressBar As SUControls.SUProgressBar
    Public WithEvents lblRegistros As SUControls.SULabel
    Public WithEvents fraLegendaTexto As SUControls.SUFrame
    Public WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents ShapeLegenda As SUControls.SUShape
    Public WithEvents chkApenasAtivas As SUControls.SUCheckBox

    ''' <summary>
    ''' Results loaded for one bimester no longer match after a change, so the filter, count label
    ''' and both grids are reset.
    ''' </summary>
    Private Sub cboDtBimestreReferencia_Click() Handles cboDtBimestreReferencia.Click
        mskcdFonteDestinacao.Text = ""
        lblRegistros.Caption = ""
        subLimpaGrid()
    End Sub

    ''' <summary>
    ''' The grid-data objects may still be Nothing here, so each is checked before its rows are
    ''' deleted; the main grid is left disabled afterwards.
    ''' </summary>
    Private Sub subLimpaGrid()
        If glfGridRelacionamentoEntidade IsNot Nothing Then
            glfGridRelacionamentoEntidade.Dados.DeleteAll()
            glfGridRelacionamentoEntidade.Atualiza()
        End If
        ' Clearing the main grid always clears the completed-relationships grid as well.
        subLimpaGridEfetuados()
        trgRelacionamentoEntidade.Enabled = False
    End Sub

    Private Sub subLimpaGridEfetuados()
        If glfGridRelecionamentosEfetuados IsNot Nothing Then
            glfGridRelecionamentosEfetuados.Dados.DeleteAll()
            glfGridRelecionamentosEfetuados.Atualiza()
        End If
    End Sub

    Private WithEvents glfGridRelacionamentoEntidade As SULibrary.clsGridData
    Private WithEvents glfLeitorcsv As CsvReader

    Private Sub mskcdCodigoAplicacao_Leave() Handles mskcdCodigoAplicacao.Leave
        Dim mCdFonteSistema As String = ""
        Dim mCodigoAplicacao As String = ""
        Dim mCodigoAplicacaoLngTotal As Integer

        If supValidaCampo(Me.mskcdCodigoAplicacao) Then

            mCdFonteSistema = Trim(Me.mskCdFonteRecursoSistema.Text)
            mCodigoAplicacao = Trim(Me.mskcdCodigoAplicacao.Text)
            ' Services are reloaded on every leave that passes validation, before the source check
            ' below.
            subCarregaServicos()

            ' Not binds only to the first comparison, so this branch runs when a code was typed
            ' but the resource source is empty; the code is erased and focus goes back to the
            ' source field.
            If Not (mCodigoAplicacao = "") And mCdFonteSistema = "" Then
                supSMsgBox("Informe a fonte de recurso!", MsgBoxStyle.Exclamation)
                Me.mskcdCodigoAplicacao.Text = ""
                supVoltaCampo(Me.mskCdFonteRecursoSistema)
            ElseIf mCodigoAplicacao = "" Then
                ' An empty code means no filter, and the description wording depends on the
                ' UtilizaCodigoAplicacao parameter.
                Me.mskcdCodigoAplicacao.Description = "Todos os " & If(glfParametros.UtilizaCodigoAplicacao, "Códigos de Aplicação", "Detalhamentos da Fonte de Recurso")
            Else
                Call funTrataLostFocusCdAplicacao(Me.mskcdCodigoAplicacao)
                mCodigoAplicacao = supTiraMascara(Me.mskcdCodigoAplicacao.Text, mCodigoAplicacaoLngTotal)

                ' Dictionary lookups use the full unmasked length; with a mask "##.###" the target
                ' is 5 characters, so "12" becomes "00012".
                If mCodigoAplicacao.Length < glbMascaraAplicacao.Replace(".", "").Length Then
                    mCodigoAplicacao = New String("0", glbMascaraAplicacao.Replace(".", "").Length - mCodigoAplicacao.Length) & mCodigoAplicacao
                End If

                ' On a match the field shows the DTO's stored code and name; on a miss the user is
                ' warned and returned to the field.
                If glfDicDetalhamentoFonteDTO.Exists(mCodigoAplicacao) Then
                    Dim DetalhamentoFonteTmp As DetalhamentoFonteDTO = CType(glfDicDetalhamentoFonteDTO(mCodigoAplicacao), DetalhamentoFonteDTO)
                    Me.mskcdCodigoAplicacao.Text = DetalhamentoFonteTmp.cdAplicacao
                    Me.mskcdCodigoAplicacao.Description = DetalhamentoFonteTmp.nmAplicacao
                Else
                    supSMsgBox((If(glfParametros.UtilizaCodigoAplicacao, "Código de Aplicação", "Detalhamento da Fonte de Recurso")) & " não encontrado.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(Me.mskcdCodigoAplicacao)
                End If
            End If
        End If

    End Sub

    Private Function funRetornaCodigoAplicacaoCompleto(ByVal parCodigoAplicacao As String) As String
        Dim vlMascaraCodigoAplicacaoStr As String

        ' Dots are dropped and each # becomes 0, so a mask "#.##" yields the format string "000",
        ' which pads a numeric code with leading zeros to the mask's digit count.
        vlMascaraCodigoAplicacaoStr = Replace(Replace(glbMascaraAplicacao, ".", ""), "#", "0")
        funRetornaCodigoAplicacaoCompleto = VB6Methods.Format6(parCodigoAplicacao, vlMascaraCodigoAplicacaoStr, 0, 0)

    End Function

End Class
