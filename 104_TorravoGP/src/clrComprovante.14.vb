' Handlers for the controls of the comprovante screen validate and default the base year, issue
' date, branch, text code, number of copies and final contract sequence, keeping the last accepted
' values in class fields such as locAnoBase and locdstexto. When a value is rejected, each handler
' shows a message and calls supVoltaCampo on the field. LeituraFormatacao reads a format
' description and default output file name. MontaDadosEmpresa fills three 132-character
' fixed-column lines (company, address, city) from the Filial table and related address tables;
' MesExtenso gives right-aligned month names.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Partial Public Class clrComprovante
    Inherits SUControlador
#Region "Declarações de Variáveis"



#End Region

#Region "Controles"
#Region "Mascara"
#Region "Traducao"

    ''' <summary>
    ''' Prefills the base year with the last value accepted in mskAnoBase_Leave, so the field only
    ''' changes when it is blank or non-numeric (Val gives 0, as for "____").
    ''' </summary>
    Public Sub mskAnoBase_Enter()
        Try

            If Val(mskAnoBase.Text) = 0 Then
                mskAnoBase.Text = locAnoBase
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    Public Sub mskAnoBase_Leave()
        Try
            If Not supValidaCampo(mskAnoBase) Then Exit Sub 'verfica se o campo não é vazio

            ' "____" is the mask with no digits typed, which is allowed to leave the field without
            ' the year check or updating locAnoBase.
            If mskAnoBase.Text = "____" Then Exit Sub

            ' Only years after the current calendar year are refused; with today in 2024, "2025"
            ' is sent back to the field while "2024" is accepted.
            If Val(mskAnoBase.Text) > Year(Now) Then
                supSMsgBox("Ano base maior que a data de hoje.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskAnoBase)
                Exit Sub
            End If


            ' Remembered so the next mskAnoBase_Enter can restore this year.
            locAnoBase = mskAnoBase.Text


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


#End Region
#End Region
#Region "Caixa de Texto"
#Region "Tradução"

    ''' <summary>
    ''' Only an empty field gets today's date, so a date already typed is kept.
    ''' </summary>
    Public Sub mskDtEmissao_Enter()
        Try

            If mskDtEmissao.Text = "" Then
                mskDtEmissao.Text = Format6(Now, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run from general to specific: supValidaCampo, ValidaData, blank text, IsDate6 and
    ''' then a date later than now; the first failure returns focus and stops the rest.
    ''' </summary>
    Public Sub mskDtEmissao_Leave()
        Try

            'Verifica conteúdo vazio
            If Not supValidaCampo(mskDtEmissao) Then Exit Sub

            'valida a data
            If Not ValidaData(mskDtEmissao) Then
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If
            If mskDtEmissao.Text = "" Then
                Exit Sub

            End If

            If Not IsDate6(mskDtEmissao.Text) Then
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If

            'Valida a situação da data
            If CDate6(mskDtEmissao.Text) > CDate6(Now) Then
                ' A date after the current moment is refused; the date typed is compared with Now.
                supSMsgBox("Data de geração maior que a data de hoje.", vbExclamation)
                supVoltaCampo(mskDtEmissao)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
#End Region
#End Region
#Region "Caixa de Texto"
#Region "Tradução"

    Public Sub mskCdFilial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskCdFilial_Leave()
        Try
            ' Returning when supValidaCampo is false leaves Description as it was.
            If Not supValidaCampo(mskcdFilial) Then Exit Sub

            ' Blank or non-numeric input gives Val = 0, so "abc" becomes "0" and reads "Todas";
            ' any other code must exist in Filial, with nmFilial shown as its description.
            If Val(mskcdFilial.Text) = 0 Then
                mskcdFilial.Text = "0"
                mskcdFilial.Description = "Todas"
            Else
                mskcdFilial.Description = BuscaDescricao("Filial", mskcdFilial.Text, "cdFilial", "nmFilial", "")
                If mskcdFilial.Description = "" Then
                    supSMsgBox("Filial não cadastrada.", vbExclamation)
                    supVoltaCampo(mskcdFilial)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskCdTexto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskCdTexto_Leave()
        Try
            If Not supValidaCampo(mskCdTexto) Then Exit Sub

            ' Both are cleared first so a blank or unknown code does not keep the text from an
            ' earlier entry.
            mskCdTexto.Description = ""
            locdstexto = ""

            If mskCdTexto.Text = "" Then Exit Sub

            ' locdstexto is only loaded when ProcuraTexto found a description, so it stays empty
            ' for codes that did not resolve.
            mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
            If mskCdTexto.Description <> "" Then
                locdstexto = BuscaDescricaoGPG("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults to a single copy when nothing was typed.
    ''' </summary>
    Public Sub msknrVias_Enter()
        Try
            If msknrVias.Text = "" Then
                msknrVias.Text = "1"
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Blank and "0" both become "1", so the field never starts below one.
    ''' </summary>
    Public Sub mskSequenciaFinal_Enter()
        Try
            If mskSequenciaFinal.Text = "" Then
                mskSequenciaFinal.Text = "1"
            End If
            If mskSequenciaFinal.Text = "0" Then
                mskSequenciaFinal.Text = "1"
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskSequenciaFinal_Leave()
        Try
            ' Leaving toward the matrícula field skips the lookup, so the user can go back and
            ' change the matrícula first.
            If Me.Form.ActiveControl6 Is txtMatriculaFinal Then Exit Sub

            ' Blank and "99" skip the contract lookup and leave Description unchanged.
            If mskSequenciaFinal.Text = "" Or mskSequenciaFinal.Text = "99" Then Exit Sub

            glbSqContrato = CShort(Val(mskSequenciaFinal.Text))

            ' The Boolean result is not acted on; the name is taken from glbnmFuncionario
            ' afterwards either way.
            If Not Objeto_msksqContrato_Leave(Me.Form, "") Then
            End If

            mskSequenciaFinal.Description = glbnmFuncionario

            locLen = InStr(1, txtMatriculaFinal.Text, "-")
            If locLen <> 0 Then
                ' The character before the last one is dropped, so "12345-6" (length 7) becomes
                ' "12345" & "6" = "123456" in glbCdMatricula.
                glbCdMatricula = Mid(txtMatriculaFinal.Text, 1, Len6(txtMatriculaFinal.Text) - 2) & Mid(txtMatriculaFinal.Text, Len6(txtMatriculaFinal.Text), 1)
            End If

            ' A non-empty GlbDarExitSub sends focus back to the matrícula and restores the normal
            ' mouse pointer.
            If GlbDarExitSub <> "" Then
                supVoltaCampo(txtMatriculaFinal)
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
#End Region
#End Region
#End Region
    ''' <summary>
    ''' Returns dsFormatacao of the first row for cdTabela = 1 and the given code, or "" when the
    ''' query fails or finds nothing; Val turns a non-numeric argument into 0 in the SQL.
    ''' </summary>
    Public Function LeituraFormatacao(pFormatacao As String)
        Dim locDescricao As Object = ""

        glbSQL = "Select TOP 1 * from ComprovanteLaserFormato" &
           " where cdTabela = 1 and cdFormatacao =" & Val(pFormatacao)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Return locDescricao
        End If

        If Not glbSnapShot.EOF Then
            locDescricao = glbSnapShot("dsFormatacao").Value
            ' The file name from the format is only a default; text the user already typed in
            ' txtNMArquivo is kept.
            If Trim(txtNMArquivo.Text) = "" Then
                txtNMArquivo.Text = glbSnapShot("nmArquivoDestino").Value
            End If

        End If
        glbSnapShot.Close()

        LeituraFormatacao = locDescricao
    End Function

    ''' <summary>
    ''' Each name is padded on the left to nine characters, the length of FEVEREIRO, so months
    ''' right-align in a fixed column; a value outside 1 to 12 returns Nothing.
    ''' </summary>
    Private Function MesExtenso(CMes As Short)
        Select Case CMes
            Case 1
                MesExtenso = "  JANEIRO"
            Case 2
                MesExtenso = "FEVEREIRO"
            Case 3
                MesExtenso = "    MARCO"
            Case 4
                MesExtenso = "    ABRIL"
            Case 5
                MesExtenso = "     MAIO"
            Case 6
                MesExtenso = "    JUNHO"
            Case 7
                MesExtenso = "    JULHO"
            Case 8
                MesExtenso = "   AGOSTO"
            Case 9
                MesExtenso = " SETEMBRO"
            Case 10
                MesExtenso = "  OUTUBRO"
            Case 11
                MesExtenso = " NOVEMBRO"
            Case 12
                MesExtenso = " DEZEMBRO"
        End Select

    End Function

    ''' <summary>
    ''' The Mid statements write into fixed columns: labels at 1, values at 25, second labels at 72
    ''' and second values at 80 to 82. Mid never grows a string, so text past the 132 spaces is cut
    ''' off. Lines keep only the labels if a query fails.
    ''' </summary>
    Private Sub MontaDadosEmpresa(PFilial As Short, PtpInscricao As Short)
        Dim locDescricao As String = ""
        Dim snpLogradouro As DAORecordset
        Dim snpEnderecoFilial As DAORecordset

        'Salva o código da filial para uso futura em outros relatórios
        locFilial = PFilial

        'Limpa as variáveis com o nome da empresa, endereço e cidade
        LocEmpresa.Value = Space(132)
        locEndereco.Value = Space(132)
        LocCidade.Value = Space(132)

        'Carga do nome e cnpj da empresa
        Mid(LocEmpresa.Value, 1, 24) = "NOME EMPRESARIAL/NOME:"
        ' glbNomeEmpresa is cut to 40 characters, ending before the label at column 72.
        Mid(LocEmpresa.Value, 25, 40) = glbNomeEmpresa
        Mid(LocEmpresa.Value, 72, 81) = "CNPJ/CPF:"

        'Carga do nome do endereço
        Mid(locEndereco.Value, 1, 24) = "ENDERECO.............:"
        Mid(locEndereco.Value, 72, 7) = "BAIRRO:"

        'Carga do nome do nome da cidade e o estado
        Mid(LocCidade.Value, 1, 24) = "CIDADE...............:"
        Mid(LocCidade.Value, 72, 3) = "UF:"
        Mid(LocCidade.Value, 87, 9) = "TELEFONE:"

        glbSQL = "SELECT TOP 1 * FROM Filial"
        glbSQL = glbSQL & " WHERE Cdfilial = " & CStr(PFilial)

        'cria o snapshot
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFilial) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' se há registros no snapshot
        If Not snpFilial.EOF Then

            'VERIFICA O TIPO DE INSCRICAO PARA DEFINIR COM CGC OU CIC

            If PtpInscricao = 1 Then
                ' LocNrInscricao and the branch's nrInscricao are joined, e.g. "12345678" and 1
                ' give "12.345.678/0000-01", 18 characters, also kept in LocCGC.
                Mid(LocEmpresa.Value, 82, 18) = Format6(LocNrInscricao, "@@.@@@.@@@", 0, 0) & "/" & Format6(snpFilial("nrInscricao").Value, "0000-00", 0, 0)
                LocCGC = Format6(LocNrInscricao, "@@.@@@.@@@", 0, 0) & "/" & Format6(snpFilial("nrInscricao").Value, "0000-00", 0, 0)
            ElseIf PtpInscricao = 4 Then
                ' The branch's nrInscricao is shown alone with the 14-character punctuation mask.
                Mid(LocEmpresa.Value, 82, 14) = Format6(snpFilial("nrInscricao").Value, "@@@.@@@.@@@-@@", 0, 0)
                LocCGC = Format6(snpFilial("nrInscricao").Value, "@@@.@@@.@@@-@@", 0, 0)
            Else
                ' Any other type prints the number as 14 digits padded with zeros on the left.
                Mid(LocEmpresa.Value, 82, 14) = Format6(snpFilial("nrInscricao").Value, "00000000000000", 0, 0)
                LocCGC = Format6(snpFilial("nrInscricao").Value, "00000000000000", 0, 0)
            End If

            ' A cdLogradouro of 0 takes the address text and bairro from EnderecoFilial; otherwise
            ' the street comes from the street tables.
            If snpFilial("cdLogradouro").Value = 0 Then

                glbSQL = "SELECT TOP 1 * FROM EnderecoFilial"
                glbSQL = glbSQL & " WHERE Cdfilial = " & snpFilial("cdFilial").Value

                'cria o snapshot
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEnderecoFilial) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpEnderecoFilial.EOF Then

                    Mid(locEndereco.Value, 25, 40) = Trim(snpEnderecoFilial("dsEndereco").Value) & Trim(Str6(snpFilial("NrEndereco").Value))

                    Mid(locEndereco.Value, 80, 25) = ProcuraBairro(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value, snpEnderecoFilial("cdBairro").Value)
                    Mid(LocCidade.Value, 25, 9) = Format6(snpEnderecoFilial("cdCep").Value, "00000-000", 0, 0)

                End If
                snpEnderecoFilial.Close()

            Else
                ' The street name is looked up first and held in locDescricao until
                ' PosicaoLogradouro gives the street type for the address line.
                locDescricao = ProcuraLogradouro(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value, snpFilial("cdLogradouro").Value)

                'Monta o comando Select
                glbSQL = "SELECT * FROM PosicaoLogradouro"
                ' The segment number narrows the street to the stretch the branch lies on, which
                ' sets the bairro and CEP.
                glbSQL = glbSQL & " WHERE CdPais = " & snpFilial("cdPais").Value
                glbSQL = glbSQL & " AND   cdUf = " & snpFilial("cdUF").Value
                glbSQL = glbSQL & " AND   cdMunicipio = " & snpFilial("cdMunicipio").Value
                glbSQL = glbSQL & " AND   CdLogradouro = " & snpFilial("cdLogradouro").Value
                glbSQL = glbSQL & " AND   nrSegmento = " & snpFilial("nrSegmento").Value
                'cria o snapshot
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLogradouro) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                'testa existencia
                If Not snpLogradouro.EOF Then

                    Mid(locEndereco.Value, 80, 25) = ProcuraBairro(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value, snpLogradouro("cdBairro").Value)
                    Mid(LocCidade.Value, 25, 9) = Format6(snpLogradouro("cdCep").Value, "00000-000", 0, 0)

                End If

                'testa existencia
                If Not snpLogradouro.EOF Then

                    ' The address becomes type, name and number separated by spaces, cut to 40
                    ' characters from column 25.
                    Mid(locEndereco.Value, 25, 40) = RTrim(ProcuraTpLogradouro(snpLogradouro("cdTipoLogradouro").Value)) & " " & RTrim(locDescricao) & " " & Trim(Str6(snpFilial("NrEndereco").Value))
                End If
                snpLogradouro.Close()

            End If

            'cria o trecho do municipio
            Mid(LocCidade.Value, 35, 35) = ProcuraMunicipio(snpFilial("cdPais").Value, snpFilial("cdUF").Value, snpFilial("cdMunicipio").Value)
            ' The UF lookup result is stored in glbItemSelect before supRetiraRetorno is called
            ' for the two-character slot at column 76.
            glbItemSelect = ProcuraUF(snpFilial("cdPais").Value, snpFilial("cdUF").Value)

            'cria o trecho da sigla
            Mid(LocCidade.Value, 76, 2) = supRetiraRetorno()

            ' A phone of 0 leaves the TELEFONE: label with nothing after it.
            If snpFilial("nrFone").Value > 0 Then

                locDescricao = Trim(snpFilial("nrFone").Value)

                ' Ten digits split into a three-digit code and a seven-digit number, e.g.
                ' "0113456789" gives "(011) " and "3456789".
                If Len6(locDescricao) = 10 Then
                    Mid(LocCidade.Value, 97, 6) = "(" & Format6(Mid(locDescricao, 1, 3), "000", 0, 0) & ") "
                    Mid(LocCidade.Value, 103, 7) = Format6(Mid(locDescricao, 4, 7), "0000000", 0, 0)
                ElseIf Len6(locDescricao) > 10 Then
                    ' Longer numbers use the bracketed mask with a hyphen, 14 characters from
                    ' column 97.
                    Mid(LocCidade.Value, 97, 14) = Format6(locDescricao, "(000)0000-0000", 0, 0)
                Else
                    ' Shorter numbers keep their first eight characters, zero-padded, e.g. "34567"
                    ' gives "00034567".
                    Mid(LocCidade.Value, 97, 8) = Format6(Mid(locDescricao, 1, 8), "00000000", 0, 0)
                End If

            End If

        End If

        snpFilial.Close()

    End Sub

End Class
