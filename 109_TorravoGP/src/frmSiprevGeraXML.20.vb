' Adds to the form a nested value structure pairing a CNPJ number string with a description text.
Partial Friend Class frmSiprevGeraXML
    Inherits Torravo.GP.frmBase

    Friend Structure DadosFundoRPPS
        Public NumeroCNPJ As String
        Public Descricao As String
    End Structure
End Class
