''' <summary>
''' Carries the access credentials and identification fields as strings. The constructor sets all
''' five at once, but the public setters still allow later changes.
''' </summary>
Public Class AutenticacaoJson
    Sub New(codigoUg As String, descricaoEmpresaTI As String, descritivoSoftware As String, codigoAcesso As String, senha As String)
        Me.codigoUg = codigoUg
        Me.descricaoEmpresaTI = descricaoEmpresaTI
        Me.descritivoSoftware = descritivoSoftware
        Me.codigoAcesso = codigoAcesso
        Me.senha = senha
    End Sub
    Public Property codigoUg As String
    Public Property descricaoEmpresaTI As String
    Public Property descritivoSoftware As String
    Public Property codigoAcesso As String
    Public Property senha As String
End Class
