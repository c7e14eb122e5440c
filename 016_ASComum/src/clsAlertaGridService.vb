''' <summary>
''' Shows a modal alert window that presents a message together with a list in a grid. Every option
''' is passed straight to frmAlertaGrid, and the method returns the DialogResult of the button the
''' user pressed. The Using block disposes the window once ShowDialog returns, so each call builds a
''' fresh one.
''' </summary>
Public Class clsAlertaGridService
    Public Shared Function Show(tipoAlerta As enuTipoAlertaGrid,
                           mensagem As String,
                           lista As IList,
                           Optional tituloJanela As String = "",
                           Optional tituloGrid As String = "",
                           Optional colunaAjustavel As String = "",
                           Optional listaInfoColunas As List(Of Torravo.AS.clsASInfoColuna) = Nothing,
                           Optional larguraJanela As Integer = 0,
                           Optional botaoFoco As enuBotaoFocoAlertaGrid = enuBotaoFocoAlertaGrid.OKSim,
                           Optional campoDetalhes As String = "") As DialogResult
        Using frmAlerta As New frmAlertaGrid(tipoAlerta, mensagem, lista, tituloJanela, tituloGrid, colunaAjustavel, listaInfoColunas, larguraJanela, botaoFoco, campoDetalhes)
            Return frmAlerta.ShowDialog()
        End Using
    End Function
End Class
