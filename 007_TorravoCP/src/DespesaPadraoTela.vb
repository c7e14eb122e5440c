' Fills screen controls with the data of an expense and, optionally, of a second split expense.
' Each is looked up through DespesaSRV. One of two constructors picks the target controls: a mask
' field, or a set of labels. Preencher reads the mask reference to decide which set to write. The
' DTOs it loads stay exposed through the Despesa and DespesaDesdobrada properties until the next
' fill. Limpar resets whatever controls were supplied.
Imports SULibrary.modSULIB
Imports SUControls

Public Class DespesaPadraoTela
    Private glfLabelDotacao As SULabel
    Private glfLabelProgramaTrabalho As SULabel
    Private glfLabelDespesaDesdobrada As SULabel
    Private glfLabelDescricaoDespesaDesdobrada As SULabel

    Private glfToolTipDespesa As New clsToolTip
    Private glfToolTipDespesaDesdobrada As New clsToolTip

    Private glfImagemDespesa As SUImage
    Private glfImagemDespesaDesdobrada As SUImage

    Private glfDespesaDTO As DespesaDTO
    Private glfDespesaDesdobradaDTO As DespesaDTO

    Private glfMskDespesa As SUMask


    Public ReadOnly Property Despesa As DespesaDTO
        Get
            Return glfDespesaDTO
        End Get
    End Property

    Public ReadOnly Property DespesaDesdobrada As DespesaDTO
        Get
            Return glfDespesaDesdobradaDTO
        End Get
    End Property

    Sub New(parLabelDotacao As SULabel, parLabelProgramaTrabalho As SULabel, parLabelDespesaDesdobrada As SULabel, parLabelDescricaoDespesaDesdobrada As SULabel, parImagemDespesa As SUImage, parImagemDespesaDesdobrada As SUImage)
        glfLabelDotacao = parLabelDotacao
        glfLabelProgramaTrabalho = parLabelProgramaTrabalho
        glfLabelDespesaDesdobrada = parLabelDespesaDesdobrada
        glfLabelDescricaoDespesaDesdobrada = parLabelDescricaoDespesaDesdobrada
        glfImagemDespesa = parImagemDespesa
        glfImagemDespesaDesdobrada = parImagemDespesaDesdobrada
    End Sub

    ''' <summary>
    ''' Mask mode: only the mask and the main image are kept, and every label field stays Nothing.
    ''' </summary>
    Sub New(parMskDespesa As SUMask, parImagemDespesa As SUImage)
        glfMskDespesa = parMskDespesa
        glfImagemDespesa = parImagemDespesa
    End Sub

    ''' <summary>
    ''' Returns False and shows the service message as soon as either lookup fails. If the secondary
    ''' lookup fails, the main expense has already been written to the screen and the split label
    ''' made visible.
    ''' </summary>
    Public Function Preencher(parcdUnidadeGestora As Short, parcdDespesa As Integer, parcdDespesaSecundaria As Integer) As Boolean
        Dim lDespesaSRV As New DespesaSRV
        Dim lMensagem As String = Nothing

        ' ObterDespesa is expected to load glfDespesaDTO, which is read right after. It puts a
        ' message in lMensagem when it fails. If this call fails, nothing on screen has changed
        ' yet.
        If Not lDespesaSRV.ObterDespesa(parcdUnidadeGestora, parcdDespesa, glfDespesaDTO, lMensagem) Then
            supSMsgBox(lMensagem, vbInformation)
            Return False
        End If

        ' A mask takes the code and the description in separate properties. In label mode the code
        ' and description are joined into one label, and the work program goes in its own label.
        If Not glfMskDespesa Is Nothing Then
            glfMskDespesa.Text = parcdDespesa.ToString
            glfMskDespesa.Description = lDespesaSRV.MontaDescricaoPrincipal(glfDespesaDTO)
        Else
            glfLabelDotacao.Text = GARMETIX.Financeira.Utils.FormatacaoStrings.fugFormataString(glfDespesaDTO.cdDespesa.ToString(), 5, False) & " " & lDespesaSRV.MontaDescricaoPrincipal(glfDespesaDTO)
            glfLabelProgramaTrabalho.Text = glfDespesaDTO.cdProgramaTrabalho
        End If

        ' The tooltip text built from the DTO is attached to the image, and the image is then
        ' shown.
        glfToolTipDespesa.AtribuirTexto(glfImagemDespesa, lDespesaSRV.MontaInformacoesAdicionais(glfDespesaDTO))

        glfImagemDespesa.Visible = True

        ' A secondary code of zero or less means there is no split expense, so that part of the
        ' display is not touched.
        If parcdDespesaSecundaria > 0 Then
            glfLabelDespesaDesdobrada.Visible = True
            If Not lDespesaSRV.ObterDespesa(parcdUnidadeGestora, parcdDespesaSecundaria, glfDespesaDesdobradaDTO, lMensagem) Then
                supSMsgBox(lMensagem, vbInformation)
                Return False
            End If
            glfLabelDescricaoDespesaDesdobrada.Text = GARMETIX.Financeira.Utils.FormatacaoStrings.fugFormataString(glfDespesaDesdobradaDTO.cdDespesa.ToString(), 5, False) & " " & lDespesaSRV.MontaDescricaoPrincipal(glfDespesaDesdobradaDTO)

            glfToolTipDespesaDesdobrada.AtribuirTexto(glfImagemDespesaDesdobrada, lDespesaSRV.MontaInformacoesAdicionais(glfDespesaDesdobradaDTO))
            glfImagemDespesaDesdobrada.Visible = True
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each label and the mask are checked for Nothing because only one constructor's set of
    ''' controls exists.
    ''' </summary>
    Public Sub Limpar()
        If Not glfLabelDotacao Is Nothing Then
            glfLabelDotacao.Text = ""
        End If

        If Not glfLabelProgramaTrabalho Is Nothing Then
            glfLabelProgramaTrabalho.Text = ""
        End If

        If Not glfLabelDespesaDesdobrada Is Nothing Then
            glfLabelDespesaDesdobrada.Visible = False
        End If

        If Not glfLabelDescricaoDespesaDesdobrada Is Nothing Then
            glfLabelDescricaoDespesaDesdobrada.Text = ""
        End If

        glfImagemDespesa.Visible = False

        If Not glfImagemDespesaDesdobrada Is Nothing Then
            glfImagemDespesaDesdobrada.Visible = False
        End If

        If Not glfMskDespesa Is Nothing Then
            glfMskDespesa.Text = ""
        End If

    End Sub

End Class
