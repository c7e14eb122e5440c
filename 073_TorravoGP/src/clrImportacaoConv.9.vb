' Links an imported employee's person record to a neighbourhood given by name. The person is found
' through the employee's registration number, and optionally the contract. The neighbourhood is
' looked up in that person's country, state and municipality, and is created with the next free
' code if it is missing. The person's address row is then created or repointed to that
' neighbourhood. Every failure writes a line to the error file at locNumeroArquivoErro and
' increments glbTotalErros.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' PBairro is matched exactly against nmBairro, so any difference in spelling or spacing
    ''' produces a new neighbourhood row.
    ''' </summary>
    Private Sub AlimentaTabelaEnderecoPessoa(PBairro)

        Dim logRs As DAORecordset
        Dim loccdPessoa As Double

        On Error GoTo E_Trata
        loccdPessoa = 0
        ' loccdBairro is not declared here, so it is shared class state; it ends holding the
        ' neighbourhood code that was used.
        loccdBairro = 0

        Rem PESSOA
        glbSQL = "Select Pessoa.* from Funcionario,Pessoa "
        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula

        ' The contract filter applies only when locSqcontrato is positive; otherwise any contract
        ' under this registration number matches.
        If locSqcontrato > 0 Then glbSQL = glbSQL & " and   sqContrato  =" & locSqcontrato

        glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"

        ' logRs stays open until the end because its cdPais, cdUF and cdMunicipio feed every later
        ' query.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma, logRs) Then GoTo E_Trata

        If logRs.EOF Then
            locdsErro = "Matrícula não Cadastrada "
            locNrErro.Value = "0"
            ' The record count gets thousands separators, then the "@" mask right-aligns it in 14
            ' columns; for example, 1234 becomes "1,234" preceded by nine spaces.
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

            glbItemSelect = "EnderecoPessoa"

            ' Pads the item name to 30 columns plus one space so error lines align;
            ' "EnderecoPessoa" has 14 characters and gets 17 spaces.
            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "

            VB6FileMethods.FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)

            glbTotalErros = glbTotalErros + 1
            logRs.Close()
            Exit Sub
        End If

        loccdPessoa = logRs("cdPessoa").Value

        glbSQL = "Select * from Bairro"
        glbSQL = glbSQL & " where Bairro.cdPais = " & logRs("cdPais").Value
        glbSQL = glbSQL & " and Bairro.cdUf = " & logRs("cdUF").Value
        glbSQL = glbSQL & " and Bairro.cdMunicipio = " & logRs("cdMunicipio").Value

        ' Doubled quotes keep a name containing a quote from ending the literal early.
        glbSQL = glbSQL & " and Bairro.nmBairro = """ & supDuplicaAspas(PBairro) & """"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma) Then GoTo E_Trata

        If glbSnapShot.EOF Then 'Se Nao Existir o Bairro Insere no Cadastro
            glbSnapShot.Close()

            glbSQL = "Select * from Bairro"
            glbSQL = glbSQL & " where Bairro.cdPais = " & logRs("cdPais").Value
            glbSQL = glbSQL & " and Bairro.cdUf = " & logRs("cdUF").Value
            glbSQL = glbSQL & " and Bairro.cdMunicipio = " & logRs("cdMunicipio").Value

            ' Descending order puts the highest code first, so the new code is that code plus one
            ' (7 gives 8), or 1 when the municipality has none.
            glbSQL = glbSQL & " order by cdBairro DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma) Then GoTo E_Trata
            If glbSnapShot.EOF Then
                loccdBairro = 1
            Else
                loccdBairro = glbSnapShot("cdBairro").Value + 1
            End If

            glbSnapShot.Close()

            glbSQL = "INSERT INTO Bairro "
            glbSQL = glbSQL & "(cdPais, cdUF, cdMunicipio, cdBairro, nmBairro) VALUES ("

            glbSQL = glbSQL & logRs("cdPais").Value & ", "
            glbSQL = glbSQL & logRs("cdUF").Value & ", "
            glbSQL = glbSQL & logRs("cdMunicipio").Value & ", "

            glbSQL = glbSQL & loccdBairro & ", "

            glbSQL = glbSQL & """" & supDuplicaAspas(PBairro) & """"

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trComAlteracao, glbPlataforma) Then GoTo E_Trata
        Else
            loccdBairro = glbSnapShot("cdBairro").Value
            glbSnapShot.Close()
        End If

        ' ENCONTRAR ENDERECO PESSOA NO ARQUIVO 
        glbSQL = "Select * from EnderecoPessoa "
        glbSQL = glbSQL & " where cdPessoa = " & loccdPessoa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSomenteLeitura, glbPlataforma) Then GoTo E_Trata
        ' A missing address is created with a one-space description and CEP 0; an existing address
        ' changes only cdBairro.
        If glbSnapShot.EOF Then
            glbSQL = "INSERT into EnderecoPessoa (CdPessoa,dsEndereco,cdCEP,cdBairro) values("
            glbSQL = glbSQL & loccdPessoa & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(" ") & """" & ", "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & loccdBairro & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trComAlteracao, glbPlataforma) Then GoTo E_Trata
        Else
            glbSQL = "UPDATE EnderecoPessoa SET "
            glbSQL = glbSQL & " cdBairro =" & loccdBairro

            glbSQL = glbSQL & " WHERE CdPessoa = " & loccdPessoa

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trComAlteracao, glbPlataforma) Then GoTo E_Trata
        End If

        logRs.Close()

        Exit Sub

' Logs the error number and translated message with blanks in the item-name column, then falls
' through to the end of the method.
E_Trata:

        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = VB6Methods.Str6(Err.Number)
        locdsErro = supRetornaErroTraduzido(Err, True)

        VB6FileMethods.FilePrintLine6(CInt(locNumeroArquivoErro), locNrRegistro.Value & Space(6) & Space(30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)

        glbTotalErros = glbTotalErros + 1

    End Sub

End Class
