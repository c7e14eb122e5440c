Partial Public Class clsAnexosLCController

    ' An attachment row's mark (ASSINALADO), as the attachments screen sets it: marked 2, unmarked 1
    ' (SULibrary.enuAnexadoDesanexado's Adicionar and Remover).
    Private Const DocumentoChecked As Integer = SULibrary.enuAnexadoDesanexado.Adicionar
    Private Const DocumentoUnchecked As Integer = SULibrary.enuAnexadoDesanexado.Remover

End Class
