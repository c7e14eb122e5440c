' Loads one responsável de obra by its RESPONSAVEL_OBRA id, together with the integrante's name
' and code and, where linked, the professional council data. The numeric responsibility type is
' turned into a label through AtribuiDsResponsabilidade.
Imports [AS].Comum

Public Class clsResponsavelObraAuxRepository

    Public Shared Function RetornaDadosAuxiliaresResponsavelObra(idResponsavelObra As Integer) As clsResponsavelObraAuxObj
        Dim objResponsavelObra As clsResponsavelObraAuxObj
        Using objQ As clsQuery = New clsQuery()
            objQ.Append("Select  RP.ID_OBRA ")
            objQ.Append(vbTab & "     ,RP.ID_RESPONSAVEL ")
            objQ.Append(vbTab & "     ,RP.CODIGO_TIPO_RESPONSABILIDADE ")
            objQ.Append(vbTab & "     ,I.cdIntegrante ")
            objQ.Append(vbTab & "     ,I.nmIntegrante ")
            objQ.Append(vbTab & "     ,IC.NR_CONSELHO_PROFISSIONAL ")
            objQ.Append(vbTab & "     ,IC.ID AS ID_INTEGRANTE_CONELHO ")
            objQ.Append(vbTab & "     ,CP.CD_CONSELHO_PROFISSIONAL ")
            objQ.Append(vbTab & "     ,CP.DS_CONSELHO_PROFISSIONAL ")
            objQ.Append(" FROM RESPONSAVEL_OBRA RP ")
            ' The inner join drops the row when the responsible has no INTEGRANTE match. The two
            ' left joins keep the row, with empty council fields, when no council record is
            ' linked.
            objQ.Append(" INNER JOIN INTEGRANTE I ON I.PKID = RP.ID_RESPONSAVEL ")
            objQ.Append("  LEFT JOIN INTEGRANTE_CONSELHO_PROFISSIONAL IC ON IC.ID = RP.ID_INTEGRANTE_CONSELHO_PROF ")
            objQ.Append("  LEFT JOIN CONSELHO_PROFISSIONAL CP ON CP.ID = IC.ID_CONSELHO_PROFISSIONAL ")
            objQ.Append($"WHERE RP.ID = {idResponsavelObra}")
            objQ.Open()

            ' With no matching row, objResponsavelObra is never assigned, so the function returns
            ' Nothing.
            If (objQ.HasRecords) Then
                objResponsavelObra = New clsResponsavelObraAuxObj() With {
                    .CdConselhoProfissional = objQ.Field("CD_CONSELHO_PROFISSIONAL").AsString,
                    .CdIntegrante = objQ.Field("cdIntegrante").AsInteger,
                    .DsConselhoProfissional = objQ.Field("DS_CONSELHO_PROFISSIONAL").AsString,
                    .DsResponsavel = objQ.Field("nmIntegrante").AsString,
                    .DsResponsabilidade = AtribuiDsResponsabilidade(objQ.Field("CODIGO_TIPO_RESPONSABILIDADE").AsInteger),
                    .IdIntegranteConselho = objQ.Field("ID_INTEGRANTE_CONELHO").AsInteger
                    }
            End If

        End Using

        Return objResponsavelObra
    End Function


    ''' <summary>
    ''' Maps type 1, 2 and 3 to their labels; any other value matches no Case, and the function
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function AtribuiDsResponsabilidade(value As Integer) As String
        Select Case value
            Case 1
                Return "Fiscalização"
            Case 2
                Return "Execução"
            Case 3
                Return "Projetista"
        End Select
    End Function

End Class
