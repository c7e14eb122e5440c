' Holds one data item: an identity ID, an integer FK_BAIXA_LOGICA link, a type code, and key,
' content and hash strings.
Imports ELMERIA.Dominio
Imports vb = Microsoft.VisualBasic
Imports SU

Namespace GP.Dominio

    Public Class TceBaixaLogicaDados
        <PrimaryKey()>
        <Identity()>
        Public Property ID As Integer
        Public Property FK_BAIXA_LOGICA As Integer
        ''' <summary>
        ''' TP_DADO is a Char, so it holds exactly one character and reads as the null character
        ''' when unset.
        ''' </summary>
        Public Property TP_DADO As Char
        Public Property DS_CHAVE As String
        Public Property DS_CONTEUDO As String
        Public Property DS_HASH As String
    End Class


End Namespace
