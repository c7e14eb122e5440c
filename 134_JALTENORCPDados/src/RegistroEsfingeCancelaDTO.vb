''' <summary>
''' Holds a record id and its FENRETEC subject id; the second constructor sets only the subject.
''' </summary>
Public Class RegistroEsfingeCancelaDTO

    Public Sub New()
        ' Construtor padrão
    End Sub

    Public Sub New(id_fenretec_assunto As Integer)
        Me.ID_FENRETEC_ASSUNTO = id_fenretec_assunto
    End Sub

    Public Property ID As Integer
    Public Property ID_FENRETEC_ASSUNTO As Integer

End Class
