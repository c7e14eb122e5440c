''' <summary>
''' Turns numeric organ, unit and department codes into the zero-padded strings the export expects,
''' returning an empty string whenever a required part is not positive. RetornaCodigoOrgao pads a
''' positive organ code to three digits. RetornaCodigoUnidade follows the department flag. With "S"
''' and a nonzero department it joins a two-digit organ, a three-digit unit and a three-digit
''' department, so 1, 5 and 12 give "01005012". With "S" and department 0, or with "N", it joins
''' only organ and unit, giving "01005". A negative department under "S", or any other flag value,
''' yields an empty string.
''' </summary>
Public Class clsRep_Orgao_Unidade

    Public Shared Function RetornaCodigoOrgao(ByVal pCodigoOrgao As Integer) As String

        If pCodigoOrgao > 0 Then

            Return VBLibrary.VB6Methods.Format6(pCodigoOrgao.ToString, "000", 0, 0)

        Else

            Return String.Empty

        End If

    End Function

    Public Shared Function RetornaCodigoUnidade(ByVal pParametrosCpUsaDepartamento As String, _
                                                ByVal pCodigoOrgaoOrcamentario As Integer, _
                                                ByVal pCodigoUnidade As Integer, _
                                                ByVal pCodigoDepartamento As Integer) As String

        If pParametrosCpUsaDepartamento = "S" And pCodigoDepartamento <> 0 Then

            If (pCodigoOrgaoOrcamentario > 0 And pCodigoUnidade > 0 And pCodigoDepartamento > 0) Then

                Return VBLibrary.VB6Methods.Format6(pCodigoOrgaoOrcamentario.ToString, "00", 0, 0) & VBLibrary.VB6Methods.Format6(pCodigoUnidade.ToString, "000", 0, 0) & VBLibrary.VB6Methods.Format6(pCodigoDepartamento.ToString, "000", 0, 0)

            Else

                Return String.Empty

            End If

        ElseIf pParametrosCpUsaDepartamento = "S" And pCodigoDepartamento = 0 Then

            If (pCodigoOrgaoOrcamentario > 0 And pCodigoUnidade > 0) Then

                Return VBLibrary.VB6Methods.Format6(pCodigoOrgaoOrcamentario.ToString, "00", 0, 0) & VBLibrary.VB6Methods.Format6(pCodigoUnidade.ToString, "000", 0, 0)

            Else

                Return String.Empty

            End If


        ElseIf pParametrosCpUsaDepartamento = "N" Then

            If (pCodigoOrgaoOrcamentario > 0 And pCodigoUnidade > 0) Then

                Return VBLibrary.VB6Methods.Format6(pCodigoOrgaoOrcamentario.ToString, "00", 0, 0) & VBLibrary.VB6Methods.Format6(pCodigoUnidade.ToString, "000", 0, 0)

            Else

                Return String.Empty

            End If

        Else

            Return String.Empty

        End If

    End Function

End Class
