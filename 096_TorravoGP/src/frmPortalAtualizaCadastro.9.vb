' Clears person-record fields whose proposed value was left blank in the update grid. It walks
' every row of glfGrid.Dados, reads the field name in "nmCampo" and, when "DadosPropostos" trims
' to empty, writes an empty string to the matching description field and zero to its related code
' fields in glfPessoaDadosPessoa. Rows whose proposed value has text, or whose field name is not
' listed, leave the record unchanged. Both datasets are rewound at the start, and all writes land
' on the person dataset's current record.
Imports System.Math
Imports SULibrary
Imports VBLibrary
Imports GP.Comum.Shared
Imports GP.Comum.Definicoes
Imports GP.Comum.Entidades.Calculos

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Turns each blank proposal into an explicit empty or zero value on the person record, so the
    ''' record's description and codes reflect the cleared field rather than keeping their earlier
    ''' values.
    ''' </summary>
    Private Sub zzzValidaDadosNaoInformados()
        ' The person dataset is rewound once and never moved inside the loop, so every reset below
        ' goes to its first record.
        glfPessoaDadosPessoa.MoveFirst()
        ' The grid is rewound so every row is checked whatever its earlier position; when the loop
        ' ends, the grid cursor is left at EOF.
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            ' A row whose field name matches no Case falls through the Select and is skipped.
            Select Case glfGrid.Dados.Fields("nmCampo").AsString
                Case "CD_LOGRADOURO"
                    ' A value of spaces only, such as "   ", trims to "" and counts as blank; any
                    ' visible character keeps the existing record data.
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("cdLogradouro").AsInteger = 0
                    End If
                Case "DS_ESTADO_CIVIL"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("DS_ESTADO_CIVIL").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdEstadoCivil").Value = 0
                    End If
                Case "DS_REGIME_CASAMENTO"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("DS_REGIME_CASAMENTO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdRegimeCasamento").Value = 0
                        glfPessoaDadosPessoa.FieldByName("CD_REGIME_CASAMENTO").Value = 0
                    End If
                Case "SG_UF"
                    ' A blank state clears the country and state codes as well as the state
                    ' abbreviation.
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("SG_UF").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger = 0
                    End If
                Case "NM_MUNICIPIO"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("NM_MUNICIPIO").AsString = ""
                        ' The municipality case also zeroes cdPais and cdUF, so a blank in either
                        ' the SG_UF row or the NM_MUNICIPIO row clears both of those codes.
                        glfPessoaDadosPessoa.FieldByName("CdMunicipio").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("cdPais").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("cdUF").AsInteger = 0
                    End If
                Case "DS_TIPOLOGRADOURO"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        ' The street-type description and name fields are emptied along with the
                        ' street-type code.
                        glfPessoaDadosPessoa.FieldByName("DS_TIPOLOGRADOURO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CD_TIPOLOGRADOURO").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("DS_TIPOLOGRADOURO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("NM_TIPOLOGRADOURO").AsString = ""
                    End If
                Case "NM_BAIRRO"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        ' Clearing the district resets both its name and its code.
                        glfPessoaDadosPessoa.FieldByName("NM_BAIRRO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CD_BAIRRO").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("NM_BAIRRO").AsString = ""
                    End If
                Case "SgEstadoCarteira"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        ' For the work-card state, the issuing-country code is zeroed along with
                        ' the state abbreviation.
                        glfPessoaDadosPessoa.FieldByName("SgEstadoCarteira").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CdPaisCarteira").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("SgEstadoCarteira").AsString = ""
                    End If
                Case "SgEstadoIdentidade"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        ' For the identity-document state, the issuing-country code is zeroed
                        ' along with the state abbreviation.
                        glfPessoaDadosPessoa.FieldByName("SgEstadoIdentidade").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CdPaisIdentidade").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("SgEstadoIdentidade").AsString = ""
                    End If
                Case "SG_UF_ELEITOR"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        ' Voter-registration state and city are separate grid rows, so each one
                        ' clears only its own abbreviation or name and its own code.
                        glfPessoaDadosPessoa.FieldByName("SG_UF_ELEITOR").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdUFCartEleitor").AsInteger = 0
                    End If
                Case "NM_MUNICIPIO_ELEITOR"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("NM_MUNICIPIO_ELEITOR").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdCidadeEleitoral").AsInteger = 0
                    End If
                Case "SG_UF_RESERVISTA"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        ' Reservist-card state and city are handled in the same way as the voter
                        ' fields, each row clearing only its own pair.
                        glfPessoaDadosPessoa.FieldByName("SG_UF_RESERVISTA").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdUFCartReservista").AsInteger = 0
                    End If
                Case "NM_MUNICIPIO_RESERVISTA"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("NM_MUNICIPIO_RESERVISTA").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("cdCidadeCartReservista").AsInteger = 0
                    End If
                Case "DS_GRAUINSTRUCAO"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("DS_GRAUINSTRUCAO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CD_GRAUINSTRUCAO").AsInteger = 0
                    End If
                Case "DS_CURSOINSTRUCAO"
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("DS_CURSOINSTRUCAO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CD_CURSOINSTRUCAO").AsInteger = 0
                    End If
                Case "DS_CIDADE_NASCIMENTO"
                    ' Both fields holding the city-of-birth code are zeroed, so the two cannot
                    ' disagree after a clear.
                    If Trim(glfGrid.Dados.FieldByName("DadosPropostos").Value) = "" Then
                        glfPessoaDadosPessoa.FieldByName("DS_CIDADE_NASCIMENTO").AsString = ""
                        glfPessoaDadosPessoa.FieldByName("CdCidadeNascimento").AsInteger = 0
                        glfPessoaDadosPessoa.FieldByName("CD_CIDADE_NASCIMENTO").AsInteger = 0
                    End If
            End Select
            ' Advancing here on every pass, matched or not, is what lets the loop reach EOF and
            ' stop.
            glfGrid.Dados.MoveNext()
        Loop
    End Sub

End Class
