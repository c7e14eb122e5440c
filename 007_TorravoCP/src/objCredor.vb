' Creditor (Fornecedor) helpers. They map a UG or UG-group code to the UG whose creditors apply,
' run the creditor search form and return the selected code, build the list of creditor document
' types for the current state, and load one creditor into a CredorDTO. The search routines
' exchange data with frmArgPesqCredor through its properties and the globals glbItemSelect and
' glbWhere, and clear those globals afterwards. Both lookup functions take their column list and
' formatted CPF/CNPJ from getSQLProcura. ObterDadosCredor completes the DTO with
' ObterEnderecoCredor, which must run after cdLogradouro and nrSegmento are filled.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class objCredor

    ''' <summary>
    ''' Resolves which UG's creditors to use. The creation UG is returned for: the creation UG
    ''' itself, codes of 9998 and above, and negative codes (the callers' default -1 lands here).
    ''' Codes below 8000 are ordinary UGs: the creation UG is returned if the UG's accounting form
    ''' is CorePRD, otherwise the code itself. Codes from 8000 to 9997 are read as group codes. If
    ''' either query fails the function exits with 0.
    ''' </summary>
    Public Function ConverterCodigoUG(parUG As Short) As Short

        Dim strGrupoUG As String
        Dim rddbDados As DAORecordset

        strGrupoUG = ""

        If parUG = Val(glbCdUgCriacao) Or parUG >= 9998 Or parUG < 0 Then
            Return Int(Val(glbCdUgCriacao))
        End If

        If (parUG) < 8000 Then
            If funBuscaIdFormaContabilizacaoUG(parUG) = enuTipoBaseDados.CorePRD Then
                Return Int(Val(glbCdUgCriacao))
            End If

            Return parUG

        End If

        ' For a group such as 8001, the stored inGrupoUnidadeGestora text is placed directly after
        ' IN in the next query. It must therefore already be a parenthesized list of UG codes.
        If Not supConsultaSQL("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvtoODBC, rddbDados) Then
            Exit Function
        End If

        strGrupoUG = rddbDados("inGrupoUnidadeGestora").Value

        ' The member UGs are ordered by idFormaContabilizacao, and only the first row is
        ' inspected. So the group's lowest accounting form decides between the creation UG and
        ' that row's UG code.
        If Not supConsultaSQL("SELECT cdUnidadeGestora, idFormaContabilizacao FROM UnidadeGestora WHERE cdUnidadeGestora IN " & strGrupoUG & " ORDER BY idFormaContabilizacao", 0, glbDatabaseMvtoODBC, rddbDados) Then
            Exit Function
        End If

        If rddbDados("idFormaContabilizacao").Value = enuTipoBaseDados.CorePRD Then

            ConverterCodigoUG = Int(Val(glbCdUgCriacao))

        Else
            ConverterCodigoUG = rddbDados("cdUnidadeGestora").Value
        End If

        rddbDados.Close()

    End Function

    ' Chama a pesquisa de Credores
    Public Sub subChamaConsultaCredor2(ByRef parcdCredor As Integer, Optional ByVal parGrupoUG As Short = -1, Optional ByVal parClausulaWhere As String = "")
        Dim intCredor As Integer

        ' parGrupoUG is resolved through ConverterCodigoUG before it reaches the form. The TAB
        ' keystroke moves focus past the field once a creditor is chosen.
        If funChamaConsultaCredor(intCredor, CStr(ConverterCodigoUG(CShort(parGrupoUG))), parClausulaWhere, False) Then
            parcdCredor = intCredor
            SendKeys("{TAB}", False)
        End If

        glbWhere = ""
    End Sub

    ' Chama a pesquisa de Credores
    Public Sub subChamaConsultaCredor(ByVal parcdCredor As SUControls.SUMask, Optional ByVal parGrupoUG As Short = -1, Optional ByVal parClausulaWhere As String = "")
        Dim intCredor As Integer

        ' Same flow as subChamaConsultaCredor2, except the chosen code is written as text into the
        ' supplied mask control instead of an Integer.
        If funChamaConsultaCredor(intCredor, CStr(ConverterCodigoUG(CShort(parGrupoUG))), parClausulaWhere, False) Then
            parcdCredor.Text = CStr(intCredor)
            SendKeys("{TAB}", False)
        End If

        glbWhere = ""
    End Sub

    ' Chama a pesquisa de Credores
    Public Function funChamaConsultaCredor(ByRef parcdCredor As Integer, ByVal parGrupoUG As String, ByVal parClausulaWhere As String, ByVal parMostraSomentePessoaJuridica As Boolean) As Boolean

        ' The form is configured through its properties before it is shown. The selection comes
        ' back through glbItemSelect, which is read right after Show returns.
        frmArgPesqCredor.cdGrupoUG = Val(parGrupoUG)
        frmArgPesqCredor.CondicaoWhere = parClausulaWhere
        frmArgPesqCredor.MostraSomentePessoaJuridica = parMostraSomentePessoaJuridica

        Try
            frmArgPesqCredor.Show(1)

            If glbItemSelect <> "" Then
                parcdCredor = supRetiraRetorno()

                Return True
            End If

            Return False

        Finally
            glbWhere = ""
            glbItemSelect = VB6VariantMethods.Null6
        End Try

    End Function

    ''' <summary>
    ''' Obter Tipo de Credor (Física, Jurídica ou variáveis conforme região).
    ''' </summary>
    ''' <returns>SULibrary.clsContainer</returns>
    ''' <remarks>Retorno que varia conforme UF selecionado.</remarks>
    Public Function ObterTiposCredoresPossiveis() As SULibrary.clsContainer
        ' Valor is the stored type code and Descricao is the display label. The numbers in the
        ' labels are not the Valor codes: for example, Valor 5 is labelled "9 - Outros" and Valor
        ' 6 is labelled "5 - ...". EhOpcaoOutros flags the foreign and "others" entries.
        Dim containerTiposCredor As New SULibrary.clsContainer

        ' Adicionar campos
        containerTiposCredor.AddField("Valor", SULibrary.enuContainerDataType.Number)
        containerTiposCredor.AddField("Descricao", SULibrary.enuContainerDataType.String)
        containerTiposCredor.AddField("EhOpcaoOutros", SULibrary.enuContainerDataType.Boolean)

        ' Inserir opção Física e Jurídica
        containerTiposCredor.Insert()
        containerTiposCredor.FieldByName("Valor").AsInteger = 1
        containerTiposCredor.FieldByName("Descricao").AsString = "1 - Física"
        containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = False

        containerTiposCredor.Insert()
        containerTiposCredor.FieldByName("Valor").AsInteger = 2
        containerTiposCredor.FieldByName("Descricao").AsString = "2 - Jurídica"
        containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = False

        ' In ES the list is Física, Jurídica and Estrangeiro (Valor 3). Elsewhere the two
        ' international entries (Valor 6 and 7) are added, and CTPS, Identidade and Outros (Valor
        ' 3, 4, 5) follow only when the state is not SC.
        If glbUFPrefeitura = "ES" Then
            containerTiposCredor.Insert()
            containerTiposCredor.FieldByName("Valor").AsInteger = 3
            containerTiposCredor.FieldByName("Descricao").AsString = "9 - Estrangeiro"
            containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = True
        Else
            containerTiposCredor.Insert()
            containerTiposCredor.FieldByName("Valor").AsInteger = 6
            containerTiposCredor.FieldByName("Descricao").AsString = "5 - Identificação Internacional - Empresas"
            containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = True

            containerTiposCredor.Insert()
            containerTiposCredor.FieldByName("Valor").AsInteger = 7
            containerTiposCredor.FieldByName("Descricao").AsString = "6 - Pessoa Física - Estrangeiro"
            containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = True

            If glbUFPrefeitura <> "SC" Then
                containerTiposCredor.Insert()
                containerTiposCredor.FieldByName("Valor").AsInteger = 3
                containerTiposCredor.FieldByName("Descricao").AsString = "3 - CTPS"
                containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = False

                containerTiposCredor.Insert()
                containerTiposCredor.FieldByName("Valor").AsInteger = 4
                containerTiposCredor.FieldByName("Descricao").AsString = "4 - Identidade"
                containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = False

                containerTiposCredor.Insert()
                containerTiposCredor.FieldByName("Valor").AsInteger = 5
                containerTiposCredor.FieldByName("Descricao").AsString = "9 - Outros"
                containerTiposCredor.FieldByName("EhOpcaoOutros").AsBoolean = True
            End If
        End If

        ' Sorting by the label text puts the entries in the order of their printed prefixes.
        ' Outside ES and SC that gives Valor order 1, 2, 3, 4, 6, 7, 5. MoveFirst leaves the
        ' container on the first entry for the caller.
        containerTiposCredor.OrderBy("Descricao")
        containerTiposCredor.MoveFirst()
        Return containerTiposCredor
    End Function

    ''' <summary>
    ''' Efetuar duas concatenações para gerar o CPF/CNPJ; a fim de obter o retorno completo que virá no Where contendo ZEROS e ESPAÇOS.
    ''' </summary>
    Private Function getSQLProcura() As String

        ' str(nrCGCCPF,11,0) left-pads with spaces, and REPLACE turns those spaces into zeros
        ' before the digits are sliced. For example, 1234567890 becomes "01234567890" and then
        ' "012.345.678-90". Type 2 uses width 14 and the xx.xxx.xxx/xxxx-xx mask. Types 3, 4 and
        ' above 13 show nrInscricaoEstadual instead. Any other type shows a blank for zero, or the
        ' bare digits without padding.
        Return "SELECT Fornecedor.cdUnidadeGestora, cdFornecedor, idTipoFornecedor, nmFornecedor, nrCGCCPF, cdLogradouro, nrSegmento, " _
            & "CAST(CASE WHEN IdTipoFornecedor = 1 THEN " _
            & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'),1,3) + '.' + " _
            & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 4,3) + '.' + " _
            & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 7,3) + '-' + " _
            & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 10,2) " _
            & "ELSE CASE WHEN IdTipoFornecedor = 2 THEN " _
            & "SUBSTRING(REPLACE(str(nrCGCCPF,14,0),' ', '0'),1,2) + '.' + " _
            & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 3,3) + '.' + " _
            & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 6,3) + '/' + " _
            & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 9,4) + '-' + " _
            & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 13,2)" _
            & "ELSE CASE WHEN IdTipoFornecedor = 3 THEN nrInscricaoEstadual " _
            & "ELSE CASE WHEN IdTipoFornecedor = 4 THEN nrInscricaoEstadual " _
            & "ELSE CASE WHEN IdTipoFornecedor > 13 THEN nrInscricaoEstadual " _
            & "ELSE CASE WHEN nrCGCCPF = 0 THEN ' ' " _
            & "ELSE REPLACE ( str ( nrCGCCPF , 14 , 0 ) , ' ' , '' ) " _
            & "END " _
            & "END " _
            & "END" _
            & " END" _
            & " END " _
            & "END AS Varchar(50)) As NumeroFormatado "

    End Function

    ''' <summary>
    ''' Fills parDadosCredor.Endereco, so that object must not be Nothing. When no row matches,
    ''' Endereco is left unchanged and the function still returns True. Only a failed query returns
    ''' False.
    ''' </summary>
    Private Function ObterEnderecoCredor(parDadosCredor As CredorDTO) As Boolean

        Dim SQL As String = ""
        Dim rddbDados As DAORecordset

        ' Obter o endereço do LocalExtra ou do Logradouro
        If parDadosCredor.cdLogradouro > 0 Then
            ' With a street code, the name comes from Logradouro and the other parts come through
            ' left joins. nrSegmento selects the street segment that supplies the CEP and
            ' district. COALESCE turns a missed join into '' or 0 rather than Null.
            SQL = "SELECT nmLogradouro, "
            SQL += "COALESCE(dsNomeMunicipio,'') nmCidade, COALESCE(dsUF,'') sgUF,"
            SQL += "COALESCE(nmBairro,'') nmBairro,"
            SQL += "COALESCE(PosicaoLogradouro.cdCEP,0) cdCEP"
            SQL += "  FROM Logradouro"
            SQL += "  LEFT JOIN MunicipioIBGE ON (Logradouro.cdMunicipio = MunicipioIBGE.cdMunicipioIBGECompleto)"
            SQL += "  LEFT JOIN PosicaoLogradouro ON (PosicaoLogradouro.cdLogradouro = Logradouro.cdLogradouro"
            SQL += "                              AND PosicaoLogradouro.nrSegmento = " & parDadosCredor.nrSegmento & ")"
            SQL += "  LEFT JOIN Bairro ON (Bairro.cdBairro = PosicaoLogradouro.cdBairro)"
            SQL += " WHERE Logradouro.cdLogradouro = " & parDadosCredor.cdLogradouro
        Else
            ' Without a street code, the address is stored per creditor in LocalExtra, keyed by UG
            ' and creditor code.
            SQL = "SELECT nmLogradouro, nmCidade, sgUF, nmBairro, cdCEP"
            SQL += " FROM LocalExtra"
            SQL += " WHERE cdUnidadeGestora = " & parDadosCredor.cdUnidadeGestora
            SQL += "   AND cdFornecedor = " & parDadosCredor.cdFornecedor
        End If

        If Not supConsultaSQL(SQL, 512, glbDataBaseCPODBC, rddbDados) Then
            Return False
        End If

        If Not rddbDados.EOF Then
            parDadosCredor.Endereco.nmLogradouro = rddbDados("nmLogradouro").Value
            parDadosCredor.Endereco.nmCidade = rddbDados("nmCidade").Value
            parDadosCredor.Endereco.sgUF = rddbDados("sgUF").Value
            parDadosCredor.Endereco.nmBairro = rddbDados("nmBairro").Value
            parDadosCredor.Endereco.cdCEP = rddbDados("cdCEP").Value
        End If

        rddbDados.Close() ' Fecha o recordset

        Return True
    End Function

    ''' <summary>
    ''' Obtém os dados referentes ao credor.
    ''' </summary>
    ''' <param name="parMensagem">Se for preenchido, indica que a operação falhou e ele possui uma mensagem com o motivo da falha.</param>
    ''' <returns>True se foi possível obter os dados do credor, False caso contrário.</returns>
    Public Function ObterDadosCredor(parCdUnidadeGestora As Short,
                                     parcdFornecedor As Integer,
                                     ByRef parDadosCredor As CredorDTO,
                                     ByRef parMensagem As String) As Boolean

        ' Any runtime error jumps to TrataErro, which sets the generic message and returns False.
        ' Failures of the SQL call itself return False with parMensagem left empty.
        On Error GoTo TrataErro

        Dim rddbDados As DAORecordset

        parMensagem = ""

        ' The join maps UGs with idFormaContabilizacao = 0 onto the creation UG. A creditor is
        ' then found under that UG rather than under parCdUnidadeGestora.
        If Not supConsultaSQL(getSQLProcura() _
                        & "  FROM Fornecedor " _
                        & " INNER JOIN QueryUnidadeGestora UnidadeGestora ON (Fornecedor.cdUnidadeGestora = CASE WHEN idFormaContabilizacao = 0 THEN " & Val(glbCdUgCriacao) & " ELSE UnidadeGestora.cdUnidadeGestora END)" _
                        & " WHERE UnidadeGestora.cdUnidadeGestora = " & parCdUnidadeGestora _
                        & "   AND Fornecedor.cdFornecedor = " & parcdFornecedor _
                        , 0, glbDataBaseCPODBC, rddbDados) Then

            Return False
        End If

        If rddbDados.EOF Then
            parMensagem = "Credor não cadastrado."

            rddbDados.Close() ' Fecha o recordset

            Return False
        End If

        ' parDadosCredor is replaced only after a row is found. On "not registered" or a failed
        ' query, the caller's previous object stays as it was. Only the first row is read.
        parDadosCredor = New CredorDTO

        parDadosCredor.cdUnidadeGestora = parCdUnidadeGestora
        parDadosCredor.cdFornecedor = parcdFornecedor
        parDadosCredor.idTipoFornecedor = rddbDados("idTipoFornecedor").Value
        parDadosCredor.nmFornecedor = rddbDados("nmFornecedor").Value
        parDadosCredor.nrCGCCPF = rddbDados("nrCGCCPF").Value
        parDadosCredor.nrCGCCPF_Formatado = rddbDados("NumeroFormatado").Value
        parDadosCredor.cdLogradouro = rddbDados("cdLogradouro").Value
        parDadosCredor.nrSegmento = rddbDados("nrSegmento").Value

        rddbDados.Close() ' Fecha o recordset

        ' Runs after the recordset is closed. If the address query fails, the function returns
        ' False even though the DTO is already filled.
        If Not ObterEnderecoCredor(parDadosCredor) Then Return False

        Return True

        ' -----------------------------------------------
TrataErro:
        parMensagem = "Ocorreu um problema ao obter o credor."
        Return False
    End Function

    ''' <summary>
    ''' Obtém os dados do credor a partir do CPF ou CNPJ.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">Unidade Gestora.</param>
    ''' <param name="parnrCNPJCPF">CPF ou CNPJ do credor.</param>
    ''' <param name="parDadosCredor">Dados do Credor</param>
    ''' <param name="parMensagem">Mensagens de aviso, se existirem</param>
    Public Function ObterDadosCredorporCNPJCPF(parCdUnidadeGestora As Short, parnrCNPJCPF As Double, ByRef parDadosCredor As CredorDTO, ByRef parMensagem As String) As Boolean

        On Error GoTo TrataErro

        Dim rddbDados As DAORecordset

        parMensagem = ""

        ' Searches PPAFornecedor on the PA connection by document number. Unlike ObterDadosCredor,
        ' it leaves the street code, segment and address unset.
        If Not supConsultaSQL(getSQLProcura() _
                        & " FROM PPAFornecedor Fornecedor" _
                        & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora _
                        & " AND nrCgcCpf = " & parnrCNPJCPF _
                        , 0, glbDataBasePAODBC, rddbDados) Then

            Return False
        End If

        If rddbDados.EOF Then

            parMensagem = "Credor não cadastrado."
            rddbDados.Close()

            Return False
        End If

        parDadosCredor = New CredorDTO

        parDadosCredor.cdUnidadeGestora = parCdUnidadeGestora
        parDadosCredor.cdFornecedor = rddbDados("cdFornecedor").Value

        parDadosCredor.idTipoFornecedor = rddbDados("idTipoFornecedor").Value
        parDadosCredor.nmFornecedor = rddbDados("nmFornecedor").Value
        parDadosCredor.nrCGCCPF = rddbDados("nrCGCCPF").Value
        parDadosCredor.nrCGCCPF_Formatado = rddbDados("NumeroFormatado").Value

        rddbDados.Close() ' Fecha o recordset

        Return True

        ' -----------------------------------------------
TrataErro:
        parMensagem = "Ocorreu um problema ao obter o credor."

    End Function

    ' Chama a pesquisa de Credores por CPF ou CNPJ
    Public Sub subChamaConsultaCredorCPFCNPJ(ByRef parcdCredor As Integer, Optional ByVal parGrupoUG As Short = -1)

        ' Filtra para que retorne apenas Pessoa Física ou Jurídica e somente aqueles que tenham CPF ou CNPJ
        Dim clausulaWhere As VBLibrary.AutoStringBuilder = ""
        ' Enum GetHashCode yields the member's numeric value, so the filter lists the Física and
        ' Jurídica codes. The following line also drops creditors whose number is null, zero or
        ' 99999999999.
        clausulaWhere = String.Format(" IdTipoFornecedor IN ({0},{1}) ", GARMETIX.Financeira.Dominio.enumTipoFornecedor.Fisica.GetHashCode(), GARMETIX.Financeira.Dominio.enumTipoFornecedor.Juridica.GetHashCode())
        clausulaWhere &= " AND COALESCE(nrCgcCPF,0) <> 0 AND COALESCE(nrCgcCPF,0) <> 99999999999 "

        ' parGrupoUG goes to the form as given, without ConverterCodigoUG.
        frmArgPesqCredor.cdGrupoUG = Val(parGrupoUG)
        frmArgPesqCredor.CondicaoWhere = clausulaWhere

        frmArgPesqCredor.MostraSomentePessoaJuridica = False
        frmArgPesqCredor.Show(1)

        If glbItemSelect <> "" Then
            ' If the returned text is not a whole number, TryParse sets parcdCredor to 0.
            ' glbItemSelect is reset only when something was selected, while glbWhere is cleared
            ' in every case.
            Int32.TryParse(supRetiraRetorno(), parcdCredor)
            glbItemSelect = VB6VariantMethods.Null6

            SendKeys("{TAB}", False)
        End If

        glbWhere = ""
    End Sub

End Class
