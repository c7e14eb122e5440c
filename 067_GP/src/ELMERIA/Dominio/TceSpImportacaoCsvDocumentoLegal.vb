' Pairs a legal document as read from a TCE CSV (number, year, name, publication and validity
' dates) with the matching GP values for one company.
Imports System.Web

Imports ELMERIA.Dominio
Imports vb = Microsoft.VisualBasic
Imports SU

Namespace GP.Dominio
    Public Class TceSpImportacaoCsvDocumentoLegal

        <PrimaryKey()>
        <Identity()>
        Public Property Id As Integer

        Public Property NumeroTce As String
        Public Property AnoTce As Integer
        Public Property NomeTce As String
        Public Property PublicacaoTce As Date
        Public Property VigenciaTce As Date

        ''' <summary>
        ''' The GP side repeats every TCE field except the name, and adds EmpresaGp.
        ''' </summary>
        Public Property EmpresaGp As Integer
        Public Property NumeroGp As String
        Public Property AnoGp As Integer
        Public Property PublicacaoGp As Date
        Public Property VigenciaGp As Date

    End Class

End Namespace
