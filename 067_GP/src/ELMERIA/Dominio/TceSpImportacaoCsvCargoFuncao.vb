' Maps a TCE cargo or function code and name to a GP company and code, with Tipo as a
' one-character kind.
Imports System.Web

Imports ELMERIA.Dominio
Imports vb = Microsoft.VisualBasic
Imports SU

Namespace GP.Dominio
    Public Class TceSpImportacaoCsvCargoFuncao


        <PrimaryKey()>
        <Identity()>
        Public Property Id As Integer

        ''' <summary>
        ''' CodigoTce, EmpresaGp and CodigoGp each carry UniqueKey, while Id alone is the identity
        ''' primary key.
        ''' </summary>
        <UniqueKey()>
        Public Property CodigoTce As String

        Public Property NomeTce As String

        <UniqueKey()>
        Public Property EmpresaGp As Integer
        <UniqueKey()>
        Public Property CodigoGp As Integer

        Public Property Tipo As Char

    End Class
End Namespace
