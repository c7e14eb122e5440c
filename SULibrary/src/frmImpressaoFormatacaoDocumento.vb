' Runs one of two services, chosen by the text placed in txtServico before the window is shown.
' Each time the window becomes visible, OnVisibleChanged reads that text through Informados. For
' INFORMADOS it lists one grid row per entry of glfCamposInformativos, pre-filled from
' glfRespostasInformativos, and waits for the user. For any other text it hides the grid and
' buttons, queues supProcessaImpressaoFormatacao and then closes. Responde writes the answers back
' by row position and sets _respondido, which OnFormClosing reads to decide whether to raise
' glbRelatorioCancelado.
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

Namespace Formularios

''' <summary>The framework's formatted documents window (modSUFDLIB), whose service is set in
''' txtServico before it is shown: "INFORMADOS" asks the user the model's informative fields (OK
''' keeps the answers, Cancela or closing sets glbRelatorioCancelado); any other ("FORMATAÇÃO")
''' formats the document once (supProcessaImpressaoFormatacao) and closes.</summary>
Public Class frmImpressaoFormatacaoDocumento
    Inherits VB6Form

    ''' <summary>
    ''' Carries only the service name. Informados trims it and ignores case, so " informados " also
    ''' selects the questions.
    ''' </summary>
    Public ReadOnly txtServico As New TextBox With {.Visible = False}
    ''' <summary>The folder of the models when the program gives no glbPathDatabase.</summary>
    Public Property Caminho As String = ""

    Private ReadOnly lblMensagem As New Label With {.Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly grdInformados As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                              .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private ReadOnly pnlBotoes As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
    Private ReadOnly cmdCancela As New Button With {.Text = "Cancela"}
    Private ReadOnly cmdOK As New Button With {.Text = "OK"}
    ''' <summary>
    ''' Cleared on each showing and set only by Responde. Cancela, Esc (the CancelButton) and the
    ''' close box therefore all count as a cancel in OnFormClosing.
    ''' </summary>
    Private _respondido As Boolean

    Public Sub New()
        MyBase.New()
        Text = "Formatação de Documentos"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(560, 320)
        grdInformados.Columns.Add("Pergunta", "Informação")
        grdInformados.Columns.Add("Resposta", "Conteúdo")
        grdInformados.Columns(0).ReadOnly = True
        pnlBotoes.Controls.AddRange(New Control() {cmdCancela, cmdOK})
        ' The Fill grid is added before the docked label and panel, so it is laid out last and
        ' takes only the space they leave.
        Controls.Add(grdInformados)
        Controls.Add(lblMensagem)
        Controls.Add(pnlBotoes)
        Controls.Add(txtServico)
        AcceptButton = cmdOK
        CancelButton = cmdCancela
        AddHandler cmdOK.Click, Sub() Responde()
        AddHandler cmdCancela.Click, Sub() Close()
    End Sub

    Private ReadOnly Property Informados As Boolean
        Get
            Return String.Equals(txtServico.Text.Trim(), "INFORMADOS", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>VB6 Show of this window.</summary>
    Public Overloads Sub Show(ByVal Modal As Integer, Optional ByVal OwnerForm As Object = Nothing)
        MyBase.Show(Modal, OwnerForm)
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not Visible Then Exit Sub
        _respondido = False
        grdInformados.Visible = Informados
        pnlBotoes.Visible = Informados
        If Informados Then
            lblMensagem.Text = "Informe o conteúdo dos campos do documento " & glbFormataDocumento.dsDocumento
            grdInformados.Rows.Clear()
            For Each campo In glfCamposInformativos
                Dim resposta As String = Nothing
                ' An empty question falls back to nmCampoWord. A field with no stored answer
                ' starts blank, and an answer stored under the same nrCampo is shown for editing.
                grdInformados.Rows.Add(If(campo.dsPergunta <> "", campo.dsPergunta, campo.nmCampoWord), If(glfRespostasInformativos.TryGetValue(campo.nrCampo, resposta), resposta, ""))
            Next
        Else
            lblMensagem.Text = "Formatando o documento " & glbFormataDocumento.dsDocumento & "..."
            ' Queued with BeginInvoke, so the formatting and the Close run after this event
            ' returns rather than while the window is still becoming visible.
            BeginInvoke(New MethodInvoker(Sub()
                                              supProcessaImpressaoFormatacao()
                                              Close()
                                          End Sub))
        End If
    End Sub

    Private Sub Responde()
        grdInformados.EndEdit()
        ' Rows map to fields by position. This holds because the grid was filled in
        ' glfCamposInformativos order and users cannot add or delete rows. Math.Min bounds the
        ' loop to the shorter of the two.
        For i = 0 To Math.Min(grdInformados.Rows.Count, glfCamposInformativos.Count) - 1
            ' EndEdit above commits a cell still being typed. Convert.ToString turns a Nothing
            ' cell into an empty string.
            glfRespostasInformativos(glfCamposInformativos(i).nrCampo) = Convert.ToString(grdInformados.Rows(i).Cells(1).Value)
        Next
        _respondido = True
        Close()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If Informados AndAlso Not _respondido Then glbRelatorioCancelado = True
        MyBase.OnFormClosing(e)
    End Sub
End Class

End Namespace
