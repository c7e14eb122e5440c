' Log entry LC_INF_0043 lists every distinct management unit with its institution type and CNPJ
' plus the client's UF.
Imports VBLibrary
Imports [AS].Comum

Public Class clsLogRemotoLC_INF_0043
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0043")
    End Sub

    Protected Overrides Sub MontaContainer()
        ' DISTINCT applies to the whole row, UF included, so a row is only dropped when all five
        ' columns repeat.
        Me.glfContainer.LoadFromSQL("select distinct(select top 1 sguf from prefeitura) as UF, cdUnidadeGestora, dsUnidadeGestora, idTipoInstituicao, nrCNPJ from UNIDADEGESTORA")

        ' When UNIDADEGESTORA is empty, one N/A placeholder row is added, so the container is
        ' never empty.
        If Me.glfContainer.Count = 0 Then
            Me.glfContainer.Insert()
            Me.glfContainer.FieldByName("cdUnidadeGestora").AsString = "N/A"
            Me.glfContainer.FieldByName("dsUnidadeGestora").AsString = "N/A"
            Me.glfContainer.FieldByName("idTipoInstituicao").AsString = "0"
            Me.glfContainer.FieldByName("nrCNPJ").AsString = "0"
        End If
    End Sub

End Class
