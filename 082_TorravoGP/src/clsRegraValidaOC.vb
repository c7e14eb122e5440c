' Requires the issuing body of a person's OC registration whenever a registration number is stored
' on PESSOA. When the body is missing, one message is written to Relatorio and the item's error
' count goes up by one. The class is a lazily created singleton used through the clsRegra
' interface. Validar returns True only when the item does not apply, and False otherwise.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidaOC
    Implements clsRegra
    Private Shared objSingleton As clsRegraValidaOC

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidaOC
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidaOC()
        End If
        Return objSingleton
    End Function

    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objValidaCampo As New clsRegraValidaCampo
        Dim objValidaUtils As New clsRegrasUtils

        If Not objValidaUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then
            Return True
        End If

        Dim rs As DAORecordset
        ' COALESCE turns NULLs into '' so that a missing number or body compares equal to the
        ' blank string.
        If (Not supCreateRecordset("SELECT COALESCE(P.nrRegistroOC,'') nrRegistroOC, COALESCE(P.dsOrgaoEmissorOC,'') dsOrgaoEmissorOC" &
                          " FROM PESSOA P" &
                          " WHERE P.cdPessoa = " & dados("cdPessoa").Value,
                          0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                Do While Not rs.EOF
                    ' An empty registration number skips the check entirely, so a person without
                    ' an OC is never reported.
                    If Not Trim(rs("nrRegistroOC").Value) = "" Then
                        If Trim(rs("dsOrgaoEmissorOC").Value) = "" Then
                            Relatorio.AdicionarMensagemRelatorio("Orgão emissor da OC não informado.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                            Return False
                        End If
                    End If

                    rs.MoveNext()
                Loop
            End If
        End If
        ' Reached when nothing was reported or when the query failed; both cases return False.
        Return False
    End Function
End Class
