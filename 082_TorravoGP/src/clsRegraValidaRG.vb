' Checks the RG data on a person's PESSOA row: the number, the issuing body and the body's state.
' Which check runs depends on itemValidacao.Campo. A problem adds one message to Relatorio and one
' to the item's error count, then ends the rule. The class is a lazily created singleton used
' through the clsRegra interface. Validar returns True only when the item does not apply, and
' False on every other path.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidaRG
    Implements clsRegra

    Private Shared objSingleton As clsRegraValidaRG

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidaRG
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidaRG()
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
        ' COALESCE turns NULL columns into '' so that the Trim comparisons treat a missing value
        ' as blank.
        If (Not supCreateRecordset("SELECT COALESCE(P.nrIdentidade,'') nrIdentidade, COALESCE(P.nmOrgaoIdentidade,'') nmOrgaoIdentidade, COALESCE(P.SgEstadoIdentidade,'') SgEstadoIdentidade" &
                          " FROM PESSOA P" &
                          " WHERE P.cdPessoa = " & dados("cdPessoa").Value,
                          0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                Do While Not rs.EOF
                    ' When a number is present, the check depends on which field this item
                    ' targets.
                    If Not Trim(rs("nrIdentidade").Value) = "" Then
                        If itemValidacao.Campo = "NmOrgaoIdentidade" Then
                            If Trim(rs("nmOrgaoIdentidade").Value) = "" Then
                                Relatorio.AdicionarMensagemRelatorio("Orgão emissor do RG não informado.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            Else
                                'Continue as regras
                            End If
                        ElseIf itemValidacao.Campo = "SgEstadoIdentidade" Then
                            If Trim(rs("SgEstadoIdentidade").Value) = "" Then
                                Relatorio.AdicionarMensagemRelatorio("UF do Orgão emissor do RG não informado.", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                                Return False
                            Else
                                'Continue as regras
                            End If
                        ElseIf itemValidacao.Campo = "NrIdentidade" Then
                            ' Only a numeric value is tested against zero. For example, "000"
                            ' gives Val = 0 and is reported as invalid, while a non-numeric value
                            ' passes without a message.
                            If VB6Methods.IsNumeric6(rs("nrIdentidade").Value) Then
                                If Val(rs("nrIdentidade").Value) = 0 Then
                                    Relatorio.AdicionarMensagemRelatorio("Número do RG inválido.", itemValidacao.GetToaster)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                    Return False
                                Else
                                    'Continue as regras
                                End If
                            End If
                        End If
                    Else
                        ' A missing number is reported only for the NrIdentidade item. The body
                        ' and state items stay silent when there is no number.
                        If itemValidacao.Campo = "NrIdentidade" Then
                            Relatorio.AdicionarMensagemRelatorio("RG não informado.", itemValidacao.GetToaster)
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
