' Checks a person's RNE number and its issuing body from PESSOA. Unlike the RG rule, it ignores
' itemValidacao.Campo and applies the same checks to every item. A problem adds one message to
' Relatorio and one to the item's error count, then ends the rule. The class is a lazily created
' singleton used through the clsRegra interface. Validar returns True only when the item does not
' apply.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidaRNE
    Implements clsRegra

    Private Shared objSingleton As clsRegraValidaRNE

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidaRNE
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidaRNE()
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
        ' COALESCE turns NULL columns into '' so that an absent number skips every check below.
        If (Not supCreateRecordset("SELECT COALESCE(P.nrIdentidadeEstrangeiro,'') nrIdentidadeEstrangeiro, COALESCE(P.nmOrgaoEmissorRNE,'') nmOrgaoEmissorRNE" &
                          " FROM PESSOA P" &
                          " WHERE P.cdPessoa = " & dados("cdPessoa").Value,
                          0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                Do While Not rs.EOF
                    If Not Trim(rs("nrIdentidadeEstrangeiro").Value) = "" Then
                        ' A numeric, nonzero number requires an issuing body. A numeric zero such
                        ' as "00" is reported as an invalid number. A non-numeric number still
                        ' requires an issuing body.
                        If VB6Methods.IsNumeric6(rs("nrIdentidadeEstrangeiro").Value) Then
                            If Val(rs("nrIdentidadeEstrangeiro").Value) <> 0 Then
                                If Trim(rs("nmOrgaoEmissorRNE").Value) = "" Then
                                    Relatorio.AdicionarMensagemRelatorio("Orgão emissor do RNE não informado.", itemValidacao.GetToaster)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                    Return False
                                End If
                            Else
                                ' The message includes the trimmed value as stored, for example
                                ' "(00)".
                                Relatorio.AdicionarMensagemRelatorio("Número do RNE com conteúdo inválido (" & Trim(rs("nrIdentidadeEstrangeiro").Value) & ")", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
                        Else
                            If Trim(rs("nmOrgaoEmissorRNE").Value) = "" Then
                                Relatorio.AdicionarMensagemRelatorio("Orgão emissor do RNE não informado.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            End If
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
