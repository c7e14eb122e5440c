' Places field panels on a label-layout preview and saves each panel's position back into
' TabPosicaoCampo. MoverLabel looks up a panel through ObterLabelPorIndice, resets a panel whose
' field number is 9007 to (0, 0) with a warning, and clamps the target inside picEtiqueta. It then
' resizes the panel with AutoRedimensionarLabel, moves it, and stores the result.
' InitializeComponents builds the lbldsCampo control array that all lookups read.
Imports VB = Microsoft.VisualBasic
Imports VBPrinter = Microsoft.VisualBasic.Printer
Imports System.Drawing.Text
Imports VBLibrary
Imports Torravo.GP.Visao

Partial Public Class frmParametroEtiqueta
    Inherits frmBase

    'Exigido pelo Windows Form Designer

    Private Sub MoverLabel(ByVal indexLabel As Integer, ByVal posDestinoX As Integer, ByVal posDestinoY As Integer)
        Dim lbl As SUControls.SUSSPanel = ObterLabelPorIndice(indexLabel)
        If lbl IsNot Nothing Then
            If TabPosicaoCampo(lbl.Tag).nrCampoBoletim = 9007 Then
                If Not (posDestinoY = 0 And posDestinoX = 0) Then
                    MsgBox6("Este campo deve ser informado no início da linha e coluna.", MsgBoxStyle.Exclamation)
                    posDestinoX = 0
                    posDestinoY = 0
                End If
            End If
            Dim LeftAtual As Single = lbl.Left
            Dim TopAtual As Single = lbl.Top

            ' The right limit keeps the whole panel inside the printable width. For example, a
            ' width of 400, a right margin of 20 and a panel 100 wide give a maximum X of 280.
            Dim LarguraImpressao As Integer = picEtiqueta.Width - EspacoAdicionalImpressaoDireita - lbl.Width
            Dim AlturaMinimaImpressao As Integer = 0
            Dim LarguraMinimaImpressao As Integer = 0
            Dim AlturaImpressao As Integer = picEtiqueta.Height - EspacoAdicionalImpressaoInferior - lbl.Height

            If posDestinoX < LarguraMinimaImpressao Then posDestinoX = LarguraMinimaImpressao
            If posDestinoX > LarguraImpressao Then posDestinoX = LarguraImpressao

            If posDestinoY < AlturaMinimaImpressao Then
                posDestinoY = 0
            End If

            If posDestinoY > AlturaImpressao Then
                posDestinoY = AlturaImpressao
            End If
            ' The clamping above uses the panel's size before this call changes it.
            AutoRedimensionarLabel(indexLabel)
            lbl.Move(posDestinoX, posDestinoY)
            ' The stored row and column are the clamped pixel offsets (Y and X), not counted grid
            ' cells.
            TabPosicaoCampo(DirectCast(lbl, SUControls.SUSSPanel).Tag).nrLinha = posDestinoY
            TabPosicaoCampo(DirectCast(lbl, SUControls.SUSSPanel).Tag).nrColuna = posDestinoX
        End If
    End Sub

    Private Function ObterLabelPorIndice(ByVal index As Integer) As SUControls.SUSSPanel
        Dim Result As SUControls.SUSSPanel = Nothing
        ' An index past UBound returns Nothing, so callers skip the panel without raising an
        ' error.
        If lbldsCampo.UBound >= index Then
            Result = lbldsCampo(index)
        End If
        Return Result
    End Function

    Private Sub AutoRedimensionarLabel(ByVal index As Integer)
        Dim lbl As SUControls.SUSSPanel = ObterLabelPorIndice(index)
        If lbl IsNot Nothing Then
            Dim vlTamanhoCampo As Short = TabPosicaoCampo(index).vlTamanhoCampo
            ' The width is the column width times the field size, rounded by CInt. For example,
            ' 7.5 × 10 gives 75.
            Dim vlLargura As Integer = CInt(LarguraDaColuna * vlTamanhoCampo)
            lbl.Visible = True
            lbl.AutoSize = False
            lbl.Width = vlLargura
            lbl.Height = Me.AlturaDaLinha
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        lbldsCampo = New VBLibrary.VB6ControlArray(Of SUControls.SUSSPanel)(Me.lbldsCampo_000)
        ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placing this in Finally means base cleanup still runs if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
