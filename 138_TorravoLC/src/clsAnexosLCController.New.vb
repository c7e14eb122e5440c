Partial Public Class clsAnexosLCController

    ' An attachment row's mark (ASSINALADO), as the attachments screen sets it: marked 2, unmarked 1
    ' (SULibrary.enuAnexadoDesanexado's Adicionar and Remover).
    Private Const DocumentoChecked As Integer = SULibrary.enuAnexadoDesanexado.Adicionar
    Private Const DocumentoUnchecked As Integer = SULibrary.enuAnexadoDesanexado.Remover

    ''' <summary>
    ''' Sends the current attachment of the contract for electronic signature (the form's send of one row).
    ''' </summary>
    Public Sub EnviarParaAssinaturaEletronicaContrato()
        form.EnviarDocumentoCorrenteParaAssinatura()
    End Sub

End Class
