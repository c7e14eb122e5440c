Imports System.Drawing
Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary

Namespace Formularios

''' <summary>The framework's report settings window (VB6's default instance): where the next
''' report goes (optSaida: 0 printer, 1 screen, 2 file) and its orientation; the program may set
''' them before supInicializaRelatorio, which takes the output chosen (else the report's own) and
''' clears the choice. Its Tag ("#PROTEGE#", "#DIRETO#") is kept for the program.</summary>
Public Class frmConfiguracoesRelatorio
    Inherits VB6Form

    Public ReadOnly optSaida As VB6ControlArray(Of SUOptionButton)
    Public ReadOnly optImprimeRetrato As New SUOptionButton With {.Text = "Retrato", .Location = New Point(140, 24), .AutoSize = True}
    Public ReadOnly optImprimePaisagem As New SUOptionButton With {.Text = "Paisagem", .Location = New Point(140, 48), .AutoSize = True}

    Public Sub New()
        MyBase.New()
        Text = "Configurações do Relatório"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(260, 100)
        Dim saida As New GroupBox With {.Text = "Saída", .Location = New Point(8, 4), .Size = New Size(120, 90)}
        Dim orientacao As New Panel With {.Location = New Point(132, 4), .Size = New Size(120, 90)}
        Dim botoes = {"Impressora", "Vídeo", "Arquivo"}.Select(Function(t, i) New SUOptionButton With {.Text = t, .Location = New Point(8, 18 + 22 * i), .AutoSize = True}).ToArray()
        saida.Controls.AddRange(botoes)
        optSaida = New VB6ControlArray(Of SUOptionButton)(botoes)
        Controls.Add(saida)
        Controls.Add(optImprimeRetrato)
        Controls.Add(optImprimePaisagem)
        optImprimeRetrato.Checked = True
    End Sub

    ''' <summary>The output the program chose (1 printer, 2 screen, 3 file), else parPadrao; the
    ''' choice is cleared for the next report.</summary>
    Friend Function Saida(ByVal parPadrao As Integer) As Integer
        Dim escolhida = parPadrao
        For i = 0 To optSaida.UBound()
            If optSaida(i).Checked Then escolhida = i + 1
            optSaida(i).Checked = False
        Next
        Return escolhida
    End Function
End Class

End Namespace
