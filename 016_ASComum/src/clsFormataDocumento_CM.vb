''' <summary>
''' Supplies the single row for document type 39, stamped with the current time on each Grava.
''' </summary>
Public Class clsFormataDocumento_CM
    Inherits clsFormataDocumento_AS

    Public Sub CarregaCamposFormataDocumento39()
        Insere(1, 0, "Cancelamento do Recebimento da Transferência", "CARTAS", "CANTRANS", 1, "8.0", "2017.01.01", VBLibrary.VB6Methods.CDate6(Now), 1, "", 0, -1)
    End Sub

End Class
